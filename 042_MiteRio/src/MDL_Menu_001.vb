''' <summary>
''' Handles the main menu's session cleanup and builds its approval queries, all through the shared
''' gcnnMain connection. Terminal-master rows (C01_TANMATU) and active-program rows (C14_ACTIVE_PG)
''' are reset or deleted inside transactions, with up to three immediate attempts on lock errors.
''' SubAbortSys ties shutdown together: it raises gblnAbortSys, resets this terminal's rows, writes
''' OFF_DATE and OFF_TIME to the ini file and releases the shared m_dsPg. The *_Tanto functions
''' build SQL keyed on gstrInpMan and gstrKaiCd. They either return the text or run it to count
''' headers waiting for the current user's first or end approval. The update functions and
''' FncRead_C01_TANMATU report through a ByRef message and an integer code that starts at -255,
''' instead of throwing.
''' </summary>
Public Module MDL_Menu_001

    ''' <summary>
    ''' Title for the exclamation dialogs shown by SubAbortSys and FncRead_C14_ACTIVE_PG; the
    ''' fatal-error dialog in SubAbortSys uses its own literal title instead.
    ''' </summary>
    Private Const C_MSGBOX_TITLE As String = "メインメニュー"


    ''' <summary>
    ''' Registration details held as a value type: assigning gusrRegInfo to another variable copies
    ''' every field, so changes made to that copy never reach the module-level instance. Every
    ''' field, including the date and time parts, is a String, so any formatting or validation is up
    ''' to the code that fills them.
    ''' </summary>
    Public Structure typRegInfo
        Public KaiCd As String

        Public SetlYmd As String

        Public SyoriYear As String
        Public SyoriMonth As String

        Public InpMan As String

        Public OnDate As String
        Public OnTime As String

        Public Tanmatu As String
    End Structure


    ''' <summary>
    ''' Public field of a Module, so there is one instance shared by the whole program rather than
    ''' one per form.
    ''' </summary>
    Public gusrRegInfo As typRegInfo

    '//-------------------------------------------------------------------------
    '//　プロシージャ設定
    '//
    '//　機能：正常後の処理取消フラグ
    '//-------------------------------------------------------------------------
    Public gblnAbortSys As Boolean


    ''' <summary>
    ''' Shared DataSet that SubAbortSys disposes and sets to Nothing during shutdown; code that uses
    ''' it later must check for Nothing rather than assume it is still filled.
    ''' </summary>
    Public m_dsPg As DataSet

    '--------------------------------------------------------------------------
    '処理概要:　SQL文字列リテラル用に単一引用符をエスケープする
    '--------------------------------------------------------------------------
    Private Function FncSqlStr(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value can sit inside a '...' SQL literal: A'B becomes
        ' A''B, which the server reads back as A'B. It adds no surrounding quotes; every caller
        ' writes those itself around the result.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary>
    ''' Shuts the session down after a fatal error: the flag is raised, the message is shown, this
    ''' terminal's database rows and ini stamps are cleared, and then m_dsPg is released. An
    ''' exception at any step skips the remaining steps, and its text is shown by the Finally block
    ''' in a second dialog.
    ''' </summary>
    Public Sub SubAbortSys(ByVal PI_ErrMsg As String)
        ' Collects either a message written by FK01_FncClear_PGID or the text of a caught
        ' exception; the Finally block shows it only when it is non-empty.
        Dim strErr As String = ""                                'エラーメッセージ

        Try
            ' Set before any other work, so the flag is already True even if a later cleanup step
            ' throws.
            gblnAbortSys = True

            ' An empty message skips the dialog but still runs the cleanup below, giving a silent
            ' abort.
            If Not PI_ErrMsg = "" Then
                MessageBox.Show(PI_ErrMsg & vbCrLf & vbCrLf & "システムを終了します", "ふくろう販売", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

            ' Cleanup is keyed on gstrTanmatu; when it is empty there is no terminal row to reset,
            ' so both the database and ini steps are skipped.
            If Not (gstrTanmatu = "") Then

                ' Any message this call writes into strErr is displayed by the Finally block; its
                ' return value is not examined, so the following steps run regardless.
                Call FK01_FncClear_PGID("", strErr)

                ' 端末マスタをクリアする
                Call FncClear_C01_TANMATU(gstrTanmatu, "")

                'SlnAct.slnを起動できるようにする
                Call Com05.Com05_IniSet(gstrMyIniFullPath, "DATE_TIME", "OFF_DATE", Now.Year & "/" & Now.Month & "/" & Now.Day)
                ' Date and time parts are written without zero padding, so 9:05:07 is stored as
                ' 9:5:7 and month and day also drop leading zeros; readers of OFF_DATE and
                ' OFF_TIME must accept that form. The FncClear_C01_TANMATU call above gets a
                ' literal for its ByRef message, so its error text is discarded and its result is
                ' not checked.
                Call Com05.Com05_IniSet(gstrMyIniFullPath, "DATE_TIME", "OFF_TIME", Now.Hour & ":" & Now.Minute & ":" & Now.Second)

            End If

            ' Setting the field to Nothing after Dispose lets later code test for Nothing instead
            ' of touching a disposed DataSet; a second call to SubAbortSys skips this block.
            If Not m_dsPg Is Nothing Then
                m_dsPg.Dispose()
                m_dsPg = Nothing
            End If


        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is SubAbortSys itself, so the message names
            ' this module and method rather than the place the exception was thrown; the other
            ' Catch blocks below build their messages the same way.
            With New System.Diagnostics.StackTrace
                With .GetFrame(0)
                    strErr = ex.Message & vbCrLf & vbCrLf _
                         & .GetMethod.ReflectedType.ToString & vbCrLf _
                         & .GetMethod.Name
                End With
            End With

        Finally

            ' Shown after the fatal dialog above, so a cleanup failure produces a second dialog
            ' before control returns to the caller.
            If strErr <> "" Then MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    '--------------------------------------------------------------------------
    '処理概要:　C01 端末マスタをクリアする
    'パラメータ:PI_RisId  使用してはいけない端末ID
    '      　   PO_ErrMsg エラーメッセージ
    '関数戻り値:0=正常、-255=その他エラー、-20=ロックエラー
    '作成日時:　2007/11/22
    '--------------------------------------------------------------------------
    Private Function FncClear_C01_TANMATU(ByVal PI_RisId As String, ByRef PO_ErrMsg As String) As Integer
        ' Clears the C01_TANMATU row whose RISID matches gstrTanmatu, inside its own transaction.
        ' It returns 0 only when exactly one row is updated and the commit succeeds, -20 after
        ' three lock errors in a row, and -255 on any other failure.
        Dim enErr As Com01Def.Com01Err             'Com01Error
        Dim strSQL As String                        'SQL
        Dim lngRecCnt As Integer                    '更新レコード数
        ' True while a transaction is open and not yet committed; the Finally block rolls back
        ' whenever it is still True, which covers every Exit Try and every exception after
        ' BeginTrans.
        Dim chvTran As Boolean                      'トランザクション
        Dim intCount As Integer                     '再実行カウント

        ' Stays -255 on every failure path except lock exhaustion (-20); only the line after a
        ' successful commit sets it to 0.
        Dim intRtn As Integer = -255                '関数戻り値

        PO_ErrMsg = ""

        Try
            chvTran = False

            ' A nonzero result counts as failure in the If test; chvTran is still False at that
            ' point, so no rollback is attempted for a transaction that never began.
            enErr = gcnnMain.BeginTrans()
            If enErr Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            chvTran = True


            strSQL = ""
            strSQL = strSQL & "UPDATE"
            strSQL = strSQL & " C01_TANMATU "
            strSQL = strSQL & "SET"
            strSQL = strSQL & " ACTKBN = 0,"
            strSQL = strSQL & " TANID = ' ',"
            strSQL = strSQL & " NETBIOS = ' ',"
            strSQL = strSQL & " PG_ID = ' ',"
            strSQL = strSQL & " PG_NM = ' ',"
            strSQL = strSQL & " KAISYA_CD = ' ',"
            strSQL = strSQL & " KETDAY = ' ',"
            strSQL = strSQL & " INPMAN = ' ' "
            strSQL = strSQL & "WHERE"
            ' RTRIM on the column and Trim on the value let a padded stored RISID such as 'T01  '
            ' match the id 'T01'. The cleared columns are set to a single space rather than to an
            ' empty string or NULL.
            strSQL = strSQL & " RTRIM(RISID) = '" & FncSqlStr(Trim(gstrTanmatu)) & "'"

            intCount = 0
            ' At most three attempts, run back to back with no pause: each LockErr adds one to
            ' intCount, and the third one (intCount = 3) leaves with -20. A NoErr result that
            ' updates exactly one row is the only path out of the loop toward the commit.
            Do While intCount < 3

                enErr = gcnnMain.RunSql(strSQL, lngRecCnt)

                Select Case enErr

                    Case Is = Com01Def.Com01Err.NoErr               '正常終了
                        ' Zero rows (no terminal with that id) and more than one row both count as
                        ' failure; the open transaction is rolled back and -255 is returned.
                        If (lngRecCnt = 1) Then
                            '処理成功
                            Exit Do
                        Else
                            PO_ErrMsg = "端末マスタの更新に失敗しました。"
                            Exit Try
                        End If

                    Case Is = Com01Def.Com01Err.LockErr             'ロックエラー

                        intCount = intCount + 1 '１加算(リトライ)
                        If intCount >= 3 Then

                            ' -20 lets callers tell lock contention apart from other failures,
                            ' which all return -255.
                            intRtn = -20 'ロックエラー

                            PO_ErrMsg = "他の端末で処理中のため、端末マスタを更新できません。"
                            Exit Try
                        End If

                    ' Errors other than a lock are not retried.
                    Case Else                                       'その他のエラー
                        PO_ErrMsg = "端末マスタの更新に失敗しました。"
                        Exit Try

                End Select
            Loop

            '処理が成功の場合コミットを行う
            enErr = gcnnMain.Commit()
            ' If the commit fails, chvTran is still True, so Finally attempts a rollback and the
            ' function returns -255.
            If enErr Then
                PO_ErrMsg = "トランザクションの確定に失敗しました。"
                Exit Try
            End If

            chvTran = False

            intRtn = 0

        Catch ex As Exception
            ' The exception text goes back to the caller in PO_ErrMsg rather than being shown
            ' here.
            With New System.Diagnostics.StackTrace
                With .GetFrame(0)
                    PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                         & .GetMethod.ReflectedType.ToString & vbCrLf _
                         & .GetMethod.Name
                End With
            End With
        Finally

            ' Runs on every exit path; after a successful commit chvTran is already False, so
            ' nothing is rolled back.
            If chvTran Then
                '処理が失敗の場合ロールバックを行う
                gcnnMain.RollBack()
                chvTran = False
            End If

        End Try
        Return intRtn

    End Function
    '--------------------------------------------------------------------------
    '処理概要:　端末マスタより使用されている端末ＩＤを取得する
    'パラメータ:PO_ds データセット
    '      　   PO_ErrMsg エラーメッセージ
    '関数戻り値:0=正常、-255=その他エラー
    '作成日時:　2008/02/13
    '--------------------------------------------------------------------------
    Public Function FncRead_C01_TANMATU(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim enErr As Com01Def.Com01Err             'Com01Error
        Dim stbSQL As New System.Text.StringBuilder  'SQL
        ' Returns 0 once the query succeeds. The rows land in the DataSet the caller passed in,
        ' which this function neither creates nor disposes.
        Dim intRtn As Integer = -255                '関数戻り値
        Dim strHiduke As String                     '業務日付

        Try
            PO_ErrMsg = ""

            ' The caller must pass an existing DataSet; Nothing is rejected with -255 before any
            ' query runs.
            If PO_ds Is Nothing Then
                PO_ErrMsg = "取得先DataSetがNothingです"
                Exit Try
            End If

            ' Only in the Self server mode are rows filtered by YUKO_LIMIT_YMD; in any other mode
            ' every terminal row is returned, still ordered by RISID.
            If gcnnMain.m_DBServerFl = Com01Def.genmDBServerFl.Self Then
                ' The time from Get_JaoanStandartTime is formatted as an 8-digit yyyyMMdd string
                ' with the invariant culture, so the digits and calendar do not follow the user's
                ' regional settings.
                strHiduke = gcnnMain.Get_JaoanStandartTime.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

                stbSQL.Length = 0
                stbSQL.AppendLine("SELECT * FROM C01_TANMATU ")
                stbSQL.AppendLine(" WHERE ")
                ' The limit is compared as text, so a row whose limit equals today's string still
                ' passes the <= test and stays listed on its last day. This text order matches
                ' calendar order only while YUKO_LIMIT_YMD holds the same 8-digit form.
                stbSQL.AppendLine("  '" & strHiduke & "' <= YUKO_LIMIT_YMD ")
                stbSQL.AppendLine(" ORDER BY RISID")

                enErr = gcnnMain.ExecuteAdapter(stbSQL.ToString, PO_ds, "")
            Else
                enErr = gcnnMain.ExecuteAdapter("SELECT * FROM C01_TANMATU ORDER BY RISID", PO_ds, "")
            End If

            ' Only a negative ExecuteAdapter result counts as failure here, unlike the nonzero
            ' test used for BeginTrans and Commit in the update functions.
            If enErr < 0 Then
                PO_ErrMsg = "端末マスタの取得に失敗しました。"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            ' No Finally block is needed here: the function opens no transaction and owns no
            ' DataSet.
            With New System.Diagnostics.StackTrace
                With .GetFrame(0)
                    PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                         & .GetMethod.ReflectedType.ToString & vbCrLf _
                         & .GetMethod.Name
                End With
            End With

        End Try
        Return intRtn

    End Function

    '--------------------------------------------------------------------------
    '処理概要:　端末マスタを初期化
    'パラメータ:PI_RisId  端末ID
    '      　   PO_ErrMsg エラーメッセージ
    '関数戻り値:0=正常、-255=その他エラー
    '作成日時:　2008/02/13
    '--------------------------------------------------------------------------
    Public Function FncClear_C01_TANMATU_All(ByVal PI_RisId As String, ByRef PO_ErrMsg As String) As Integer
        ' Resets C01_TANMATU rows and deletes C14_ACTIVE_PG rows in one transaction, so both
        ' changes are kept or neither is. When PI_RisId is blank, both statements run without a
        ' WHERE and affect every row. Otherwise the filter compares against gstrTanmatu, and
        ' PI_RisId only decides whether the filter is added.
        Dim enErr As Com01Def.Com01Err             'Com01Error
        Dim stbSQL As New System.Text.StringBuilder 'SQL
        Dim intCount As Integer                     '再実行カウント
        Dim blnTrans As Boolean = False             'トランザクション
        ' This function never assigns -20, so lock exhaustion is reported as -255 like any other
        ' failure.
        Dim intRtn As Integer = -255                '関数戻り値
        Dim lngRecCnt As Integer                    '更新レコード数

        Try
            PO_ErrMsg = ""

            enErr = gcnnMain.BeginTrans()
            If enErr Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTrans = True

            '// SQL作成　（C01_TANMATU)
            stbSQL.Length = 0
            ' Uses the same reset values as FncClear_C01_TANMATU: ACTKBN back to 0 and the text
            ' columns set to a single space.
            stbSQL.Append("UPDATE C01_TANMATU SET")
            stbSQL.Append(" ACTKBN = 0,")
            stbSQL.Append(" TANID = ' ',")
            stbSQL.Append(" NETBIOS = ' ',")
            stbSQL.Append(" PG_ID = ' ',")
            stbSQL.Append(" PG_NM = ' ',")
            stbSQL.Append(" KAISYA_CD = ' ',")
            stbSQL.Append(" KETDAY = ' ',")
            stbSQL.Append(" INPMAN = ' ' ")

            ' A blank or whitespace-only PI_RisId leaves out the WHERE, so the UPDATE resets every
            ' C01_TANMATU row.
            If Not Trim(PI_RisId) = "" Then
                stbSQL.Append("WHERE")
                stbSQL.Append(" RTRIM(RISID) <> '" & FncSqlStr(Trim(gstrTanmatu)) & "'")
            End If

            intCount = 0
            ' Unlike FncClear_C01_TANMATU, this loop has no row-count check, so updating zero rows
            ' still counts as success. Lock errors get three attempts before the function gives
            ' up.
            Do
                enErr = gcnnMain.RunSql(stbSQL.ToString, lngRecCnt)

                Select Case enErr

                    Case Is = Com01Def.Com01Err.NoErr               '正常終了
                        '処理成功
                        Exit Do

                    Case Is = Com01Def.Com01Err.LockErr             'ロックエラー

                        intCount = intCount + 1 '１加算(リトライ)
                        If intCount >= 3 Then

                            PO_ErrMsg = "他の端末で処理中のため、端末マスタを更新できません。"

                            Exit Try
                        End If

                    Case Else                                       'その他のエラー
                        PO_ErrMsg = "端末マスタの更新に失敗しました。"
                        Exit Try

                End Select
            Loop

            '// SQL作成　（C14_ACTIVE_PG）
            stbSQL.Length = 0
            ' Runs in the same transaction as the UPDATE above, so a failure here also undoes the
            ' terminal reset. With a blank PI_RisId every active-program row is deleted.
            stbSQL.Append("DELETE FROM C14_ACTIVE_PG ")

            If Not Trim(PI_RisId) = "" Then
                stbSQL.Append("WHERE")
                stbSQL.Append(" TANID <> '" & FncSqlStr(Trim(gstrTanmatu)) & "'")
            End If

            ' Reset so the delete gets its own three attempts, independent of any lock retries
            ' used by the UPDATE.
            intCount = 0
            Do
                enErr = gcnnMain.RunSql(stbSQL.ToString, lngRecCnt)

                Select Case enErr

                    Case Is = Com01Def.Com01Err.NoErr               '正常終了
                        '処理成功
                        Exit Do

                    Case Is = Com01Def.Com01Err.LockErr             'ロックエラー

                        intCount = intCount + 1 '１加算(リトライ)
                        If intCount >= 3 Then

                            PO_ErrMsg = "他の端末で処理中のため、起動PGﾃｰﾌﾞﾙを削除できません。"
                            Exit Try
                        End If

                    Case Else                                       'その他のエラー
                        PO_ErrMsg = "起動PGﾃｰﾌﾞﾙの削除に失敗しました。"
                        Exit Try

                End Select
            Loop

            ' blnTrans is cleared only after a good Commit, so the Finally block rolls back after
            ' an earlier exit or a failed commit.
            enErr = gcnnMain.Commit()
            If enErr Then
                PO_ErrMsg = "トランザクションの確定に失敗しました。"
                Exit Try
            End If
            blnTrans = False

            intRtn = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace
                With .GetFrame(0)
                    PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                         & .GetMethod.ReflectedType.ToString & vbCrLf _
                         & .GetMethod.Name
                End With
            End With

        Finally

            ' Not applies to the comparison before And, so this reads (intRtn <> 0) And blnTrans:
            ' the rollback happens only when the function has not succeeded and the transaction is
            ' still open.
            If Not intRtn = 0 And blnTrans Then
                gcnnMain.RollBack()
                blnTrans = False
            End If

        End Try
        Return intRtn
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　端末マスタを初期化
    'パラメータ:PI_RisId     使用してはいけない端末ID
    '      　   PI_OneRisId 初期化する端末ID
    '      　   PO_ErrMsg エラーメッセージ
    '関数戻り値:0=正常、-255=その他エラー、-20=ロックエラー
    '作成日時:　2007/11/22
    '--------------------------------------------------------------------------
    Public Function FncClear_C01_TANMATU_One(ByVal PI_RisId As String, ByVal PI_OneRisId As String, ByRef PO_ErrMsg As String) As Integer
        ' Resets the single terminal chosen by PI_OneRisId and deletes its active-program rows,
        ' committing both or neither. It returns 0 on success, -20 after three lock errors on
        ' either statement, and -255 otherwise. PI_RisId acts as a guard on the update: when both
        ' ids are equal after trimming, the WHERE matches no row.
        Dim enErr As Com01Def.Com01Err             'Com01Error
        Dim stbSQL As New System.Text.StringBuilder  'SQL
        Dim intCount As Integer                     '再実行カウント
        Dim blnTrans As Boolean = False             'トランザクション
        Dim intRtn As Integer = -255                '関数戻り値
        Dim lngRecCnt As Integer                    '更新レコード数

        Try
            PO_ErrMsg = ""

            enErr = gcnnMain.BeginTrans()
            If enErr Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTrans = True

            '// SQL作成　（C01_TANMATU)
            stbSQL.Length = 0
            stbSQL.Append("UPDATE C01_TANMATU SET")
            stbSQL.Append(" ACTKBN = 0,")
            stbSQL.Append(" TANID = ' ',")
            stbSQL.Append(" NETBIOS = ' ',")
            stbSQL.Append(" PG_ID = ' ',")
            stbSQL.Append(" PG_NM = ' ',")
            stbSQL.Append(" KAISYA_CD = ' ',")
            stbSQL.Append(" KETDAY = ' ',")
            stbSQL.Append(" INPMAN = ' ' ")

            '初期化する端末ID(PI_OneRisId)が対象
            stbSQL.Append("WHERE")
            ' Both RTRIM and Trim are applied so that padding on either side still matches; for
            ' example, an argument ' T02 ' is compared as 'T02'.
            stbSQL.Append(" RTRIM(RISID) = '" & FncSqlStr(Trim(PI_OneRisId)) & "' AND ")
            '念のため該当端末ID(PI_RisId)も条件に追加
            stbSQL.Append(" RTRIM(RISID) <> '" & FncSqlStr(Trim(PI_RisId)) & "'")

            intCount = 0
            ' There is no row-count check, so when PI_OneRisId matches no row the zero-row update
            ' still leads on to the delete and the commit.
            Do
                enErr = gcnnMain.RunSql(stbSQL.ToString, lngRecCnt)

                Select Case enErr

                    Case Is = Com01Def.Com01Err.NoErr               '正常終了
                        '処理成功
                        Exit Do

                    Case Is = Com01Def.Com01Err.LockErr             'ロックエラー

                        intCount = intCount + 1 '１加算(リトライ)
                        If intCount >= 3 Then

                            ' -20 is set before Exit Try; because intRtn is then nonzero, Finally
                            ' still rolls back the open transaction.
                            intRtn = -20 'ロックエラー

                            PO_ErrMsg = "他の端末で処理中のため、端末マスタを更新できません。"
                            Exit Try
                        End If

                    Case Else                                       'その他のエラー
                        PO_ErrMsg = "端末マスタの更新に失敗しました。"
                        Exit Try

                End Select
            Loop

            '// SQL作成　（C14_ACTIVE_PG）
            stbSQL.Length = 0
            ' Removes the reset terminal's active-program rows in the same transaction, so a lock
            ' on C14_ACTIVE_PG also undoes the C01_TANMATU reset above. No company code is tested,
            ' so the rows for every KAISYA_CD are deleted.
            stbSQL.Append("DELETE FROM C14_ACTIVE_PG ")
            stbSQL.Append("WHERE")
            stbSQL.Append(" TANID = '" & FncSqlStr(Trim(PI_OneRisId)) & "'")

            ' Reset so the delete gets its own three attempts.
            intCount = 0
            Do
                enErr = gcnnMain.RunSql(stbSQL.ToString, lngRecCnt)

                Select Case enErr

                    Case Is = Com01Def.Com01Err.NoErr               '正常終了
                        '処理成功
                        Exit Do

                    Case Is = Com01Def.Com01Err.LockErr             'ロックエラー

                        intCount = intCount + 1 '１加算(リトライ)
                        If intCount >= 3 Then

                            intRtn = -20 'ロックエラー

                            PO_ErrMsg = "他の端末で処理中のため、起動PGﾃｰﾌﾞﾙを削除できません。"
                            Exit Try
                        End If

                    Case Else                                       'その他のエラー
                        PO_ErrMsg = "起動PGﾃｰﾌﾞﾙの削除に失敗しました。"
                        Exit Try

                End Select
            Loop

            enErr = gcnnMain.Commit()
            If enErr Then
                PO_ErrMsg = "トランザクションの確定に失敗しました。"
                Exit Try
            End If
            blnTrans = False

            intRtn = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace
                With .GetFrame(0)
                    PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                         & .GetMethod.ReflectedType.ToString & vbCrLf _
                         & .GetMethod.Name
                End With
            End With

        Finally

            ' Same test as in FncClear_C01_TANMATU_All: a -20 or -255 result while the transaction
            ' is still open triggers the rollback.
            If Not intRtn = 0 And blnTrans Then
                gcnnMain.RollBack()
                blnTrans = False
            End If

        End Try
        Return intRtn
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　C14から起動PG一覧を取得する
    'パラメータ:PI_RisId    検索対象の端末ID
    '      　  :PI_KaiCd   検索対象の会社コード
    '関数戻り値:読み込んだPG一覧
    '作成日時:　2010/02/01
    '--------------------------------------------------------------------------
    Public Function FncRead_C14_ACTIVE_PG(ByVal PI_RisId As String, ByVal PI_KaiCd As String) As String()
        ' Returns display strings in which element 0 is always an empty string, followed by one
        ' 'PG_NM(PG_ID)' entry per active program of that terminal and company. Errors are shown
        ' in a dialog here instead of being returned.
        Dim stbSQL As New System.Text.StringBuilder  'SQL
        Dim dsTemp As DataSet = Nothing             '一時データセット
        Dim strErrMsg As String = ""                'エラーメッセージ
        ' Starts as a one-element array holding an empty string, so a failed query still returns
        ' an indexable array.
        Dim strPgList() As String = New String() {""}

        Try
            stbSQL.Length = 0
            stbSQL.Append("SELECT ")
            ' IsNull turns a missing C12_PROGRAM match into '', so an unregistered program is
            ' listed as '(PGID)' without a name, and CStr below never receives DBNull, which would
            ' throw.
            stbSQL.Append(" IsNull(C14.PG_ID, '') AS PG_ID, ")
            stbSQL.Append(" IsNull(C12.PG_NM, '') AS PG_NM ")
            stbSQL.Append("FROM ")
            stbSQL.Append(" C14_ACTIVE_PG AS C14 ")
            stbSQL.Append(" LEFT JOIN C12_PROGRAM AS C12 ON ")
            stbSQL.Append(" C12.PG_ID = C14.PG_ID AND C12.KAISYA_CD = C14.KAISYA_CD ")
            stbSQL.Append("WHERE ")
            stbSQL.Append(" C14.TANID = '" & FncSqlStr(PI_RisId) & "' AND ")
            stbSQL.Append(" C14.KAISYA_CD = '" & FncSqlStr(PI_KaiCd) & "' ")
            stbSQL.Append("ORDER BY C14.PG_ID")

            dsTemp = New DataSet
            ' A negative result is treated as failure. The dialog is left to Finally, so it
            ' appears after the DataSet has been disposed.
            If gcnnMain.ExecuteAdapter(stbSQL.ToString, dsTemp, "") < 0 Then
                strErrMsg = "起動PGﾃｰﾌﾞﾙの読み込みに失敗しました。"
                Exit Try
            End If

            ' ReDim to Count gives Count+1 elements (indexes 0 to Count), which leaves slot 0 for
            ' the blank entry; for example, 2 rows produce the array {"", row0, row1}.
            ReDim strPgList(dsTemp.Tables(0).Rows.Count)
            strPgList(0) = ""
            For lngCnt As Integer = 0 To dsTemp.Tables(0).Rows.Count - 1

                ' Row i is written to slot i+1, and the ORDER BY on C14.PG_ID keeps the entries in
                ' program-id order.
                strPgList(lngCnt + 1) = CStr(dsTemp.Tables(0).Rows(lngCnt).Item("PG_NM")) & "(" & CStr(dsTemp.Tables(0).Rows(lngCnt).Item("PG_ID")) & ")"

            Next

        Catch ex As Exception
            With New System.Diagnostics.StackTrace
                With .GetFrame(0)
                    strErrMsg = ex.Message & vbCrLf & vbCrLf _
                         & .GetMethod.ReflectedType.ToString & vbCrLf _
                         & .GetMethod.Name
                End With
            End With

        Finally
            ' The temporary DataSet is released on every path, including after a failed query.
            If dsTemp IsNot Nothing Then
                dsTemp.Dispose()
                dsTemp = Nothing
            End If

            ' The function still returns normally after this dialog. A failed query and an empty
            ' result both give {""}, so callers cannot tell them apart from the return value.
            If Not strErrMsg = "" Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return strPgList
    End Function

    '--------------------------------------------------------------------------
    '処理概要:　起動プログラムデータから該当のレコードを削除する
    'パラメータ: PI_TanmatuId     端末ID
    '        :   PI_PgId          プログラムID
    '      　    PO_ErrMsg        エラーメッセージ
    '関数戻り値: 0=正常, -20= ロックエラー -255＝その他エラー
    '作成日時:　2009/02/26
    '--------------------------------------------------------------------------
    Public Function FncClear_C14_ACTIVE_PG(ByVal PI_TanmatuId As String, ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        ' Deletes one C14_ACTIVE_PG row for the given terminal, program and current company
        ' (gstrKaiCd) in its own transaction, with a single attempt and no lock retry. It returns
        ' 0 when exactly one row is deleted, 15 when the delete succeeds with another count such
        ' as 0, -20 on a lock error, and -255 otherwise.
        Dim enErr As Com01Def.Com01Err             'Com01Error
        Dim stbSQL As New System.Text.StringBuilder  'SQL
        Dim intCount As Integer                     '再実行カウント
        Dim chvTran As Boolean = False              'トランザクション
        Dim intRtn As Integer = -255                '関数戻り値
        Dim lngRecCnt As Integer                    '更新レコード数

        Try
            PO_ErrMsg = ""
            ' Both ids must be non-blank. Calling Trim on Nothing throws a NullReferenceException,
            ' which the Catch turns into a message and -255.
            If PI_TanmatuId.Trim = "" Then
                PO_ErrMsg = "端末IDを指定してください"
                Exit Try
            End If
            If PI_PgId.Trim = "" Then
                PO_ErrMsg = "プログラムIDを指定してください"
                Exit Try
            End If

            enErr = gcnnMain.BeginTrans()
            If enErr Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            chvTran = True

            '// SQL作成　（C14_ACTIVE_PG)
            stbSQL.Length = 0
            stbSQL.Append("DELETE  FROM C14_ACTIVE_PG ")
            stbSQL.Append("WHERE")
            stbSQL.Append(" TANID = '" & FncSqlStr(Trim(PI_TanmatuId)) & "' AND ")
            stbSQL.Append(" PG_ID = '" & FncSqlStr(Trim(PI_PgId)) & "' AND ")
            ' The company code is escaped but not trimmed, unlike the two ids.
            stbSQL.Append(" KAISYA_CD = '" & FncSqlStr(gstrKaiCd) & "' ")
            lngRecCnt = 0
            intCount = 0
            enErr = gcnnMain.RunSql(stbSQL.ToString, lngRecCnt)
            Select Case enErr
                Case Is = Com01Def.Com01Err.NoErr
                    ' A count other than 1 does not fail the call: intRtn becomes 15 and the flow
                    ' goes on to commit.
                    If lngRecCnt = 1 Then
                        Exit Select
                    Else
                        intRtn = 15
                        Exit Select
                    End If
                Case Is = Com01Def.Com01Err.LockErr             'ロックエラー
                    intCount = intCount + 1  'リトライカウント
                    PO_ErrMsg = "他の端末で処理中のため、起動プログラムデータを削除できません。"
                    ' One lock error ends the call with -20; Finally rolls back because intRtn is
                    ' nonzero and the transaction is still open.
                    intRtn = -20
                    Exit Try
                Case Else                                       'その他のエラー
                    PO_ErrMsg = "起動プログラムデータの削除に失敗しました。"
                    Exit Try
            End Select


            '処理が成功の場合コミットを行う
            enErr = gcnnMain.Commit()
            If enErr Then
                PO_ErrMsg = "トランザクションの確定に失敗しました。"
                ' Set back to -255 so that a failed commit after a non-one-row delete reports
                ' failure instead of 15, and Finally rolls back.
                intRtn = -255
                Exit Try
            End If
            chvTran = False

            ' A value still at -255 here means exactly one row was deleted, so it becomes 0, while
            ' a 15 is returned unchanged. Since chvTran is already False, Finally does not roll
            ' back in the committed 15 case.
            If intRtn = -255 Then
                intRtn = 0
            End If

        Catch ex As Exception
            With New System.Diagnostics.StackTrace
                With .GetFrame(0)
                    PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                         & .GetMethod.ReflectedType.ToString & vbCrLf _
                         & .GetMethod.Name
                End With

            End With

        Finally
            If Not intRtn = 0 And chvTran Then
                '処理が失敗の場合ロールバックを行う
                gcnnMain.RollBack()
                chvTran = False
            End If

        End Try
        Return intRtn

    End Function


    '--------------------------------------------------------------------------
    '処理概要:　Ｆ１メニューのタイトルカラーを設定する
    'パラメータ:PO_Label タイトルラベル
    '作成日時:　2010/01/19
    '--------------------------------------------------------------------------
    Public Sub SetTitleColor_FromIni(ByRef PO_Label As Label)

        ' Colors are read from FkHanbai.ini in gstrRegDirNm, section FRM_COM01, keys
        ' TitleColorBack and TitleColorFore. Each color is applied on its own: a missing key, an
        ' empty value or text that cannot be parsed leaves that color as it was. All errors are
        ' swallowed, so this routine never fails its caller.
        Dim strRegPath As String
        Dim strBackColor As String
        Dim strForeColor As String

        Try
            Dim intRtn As Integer
            strRegPath = ""
            intRtn = Com05_PathBuild(gstrRegDirNm, "FkHanbai.ini", strRegPath)
            ' A nonzero result from Com05_PathBuild skips both colors.
            If intRtn = 0 Then
                strBackColor = ""
                Com05_IniGet(strRegPath, "FRM_COM01", "TitleColorBack", strBackColor)
                If strBackColor <> "" Then
                    Try
                        ' ColorTranslator.FromHtml accepts forms such as #FF0000 or a color name
                        ' such as Red; an unparsable value throws, and the empty Catch keeps the
                        ' current BackColor.
                        PO_Label.BackColor = System.Drawing.ColorTranslator.FromHtml(strBackColor)
                    Catch ex As Exception
                    End Try

                End If
                strForeColor = ""
                Com05_IniGet(strRegPath, "FRM_COM01", "TitleColorFore", strForeColor)
                If strForeColor <> "" Then
                    Try
                        ' Handled separately from the back color, so an invalid fore color does
                        ' not undo a back color already applied.
                        PO_Label.ForeColor = System.Drawing.ColorTranslator.FromHtml(strForeColor)
                    Catch ex As Exception
                    End Try

                End If
            End If
        Catch ex As Exception
            '何もしない
        End Try

    End Sub

    '--------------------------------------------------------------------------
    '処理概要:　データベースサービスの起動状態を確認する
    'パラメータ:PI_CnString  接続文字列
    '         　PI_UdlPath   UDLフルパス
    '         　PO_ErrMsg    エラーメッセージ
    '
    '関数戻り値:0=正常終了、-255=その他エラー
    '作成日時:　2012/05/01
    '--------------------------------------------------------------------------
    Public Function CheckDBService(ByVal PI_CnString As String,
                               ByVal PI_UdlPath As String,
                               ByRef PO_ErrMsg As String) As Integer
        ' Takes the SQL Server instance name from the end of the connection string and checks
        ' whether its MSSQL$ service is running. It returns 0 when the service runs or cannot be
        ' queried at all. It returns -255 when the service is stopped, both inputs are blank, the
        ' UDL read fails or an exception occurs.
        Dim enErr As Com01Def.Com01Err 'Com01Error
        Dim intPos As Integer                          '先頭から検索開始位置
        Dim strServerName As String                    'サーバー名
        Dim intRtn As Integer = -255                '関数戻り値

        Try

            PO_ErrMsg = ""

            ' Created here only for the ReadUdl call below.
            Dim cDBOpe As New Com01

            ' Trim is applied only for these tests; the untrimmed values are used afterwards.
            If Trim(PI_CnString) = "" And Trim(PI_UdlPath) = "" Then
                PO_ErrMsg = "接続文字列、UDLフルパスが共に指定されていません。"
                Exit Try

            ElseIf Trim(PI_CnString) = "" Then

                '//------------------------------------------------------------
                '//　UDLファイルから接続文字列の取得
                '//------------------------------------------------------------
                enErr = cDBOpe.ReadUdl(PI_UdlPath, PI_CnString)
                ' PI_CnString is ByVal, so any string ReadUdl writes into it changes only this
                ' function's copy, never the caller's variable.
                If enErr Then
                    PO_ErrMsg = "UDLファイルから接続文字列の取得に失敗しました。"
                    Exit Try

                End If

            End If

            ' Everything after the last backslash is taken as the instance name. For 'Data
            ' Source=HOST\INST' this gives INST and the service MSSQL$INST. Anything after the
            ' instance, such as ';User ID=x', would be included. With no backslash, LastIndexOf
            ' returns -1 and Substring(0) keeps the whole string.
            intPos = PI_CnString.LastIndexOf("\"c)

            strServerName = PI_CnString.Substring(intPos + 1)

            '//以下はCnStringにChannel={サーバー名}で指定してもらう
            Try
                ' ServiceController does not look up the service until Status is read. A missing
                ' service or denied access throws there, and the empty Catch below lets the method
                ' go on to return 0.
                Dim MySvcCtl As New ServiceProcess.ServiceController("MSSQL$" & strServerName)
                ' Any state other than Running, including StartPending, is treated as not started.
                If MySvcCtl.Status <> ServiceProcess.ServiceControllerStatus.Running Then

                    If MessageBox.Show("SQL Server(" & strServerName & ")のサービスが開始されていないため、" & vbCrLf &
                                      "ふくろうを起動できせん。" & vbCrLf & vbCrLf &
                                      "サービス一覧の" & vbCrLf &
                                      "SQL Server(" & strServerName & ")を選択し、" & vbCrLf &
                                      "サービスを開始してください。" & vbCrLf & vbCrLf & vbCrLf &
                                      "操作手順とサービス画面を表示しますか？",
                                      "ふくろう販売管理",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                        ' Both are launched only when the user answers Yes. The manual path is
                        ' relative, so it is resolved against the process's current directory.
                        Process.Start("services.msc")
                        Process.Start("..\Manual\S99_01_SQLServerService.pdf")
                    End If
                    ' Returns -255 with PO_ErrMsg still empty; the user has already seen the
                    ' dialog, so callers get a failure code without message text.
                    Return intRtn
                End If
            Catch ex As Exception

            End Try
            '//------------------------------------------------------------
            '//　処理終了
            '//------------------------------------------------------------
            intRtn = 0

        Catch ex As Exception
            With New System.Diagnostics.StackTrace
                With .GetFrame(0)
                    PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                         & .GetMethod.ReflectedType.ToString & vbCrLf _
                         & .GetMethod.Name
                End With

            End With

        End Try

        Return intRtn

    End Function

#Region "参照可能担当者を作成する）"
    ''' <summary>
    ''' Returns, without running it, a SELECT of the four MIT approver columns from M29_TANTO for
    ''' rows where gstrInpMan appears in any of them. Each fragment is added with AppendLine, and
    ''' the line breaks act as whitespace in the SQL. No KAISYA_CD condition is added, so rows of
    ''' every company code can match.
    ''' </summary>
    Public Function MakeSql_MIT_Tanto() As String

        Dim strSQL As New System.Text.StringBuilder With {.Length = 0}

        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("MIT_FIRST_APPROVER_MAIN, ")
        strSQL.AppendLine("MIT_FIRST_APPROVER_SUB, ")
        strSQL.AppendLine("MIT_END_APPROVER_MAIN, ")
        strSQL.AppendLine("MIT_END_APPROVER_SUB ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" MIT_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR MIT_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR MIT_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "'  ")
        strSQL.AppendLine(" OR MIT_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "'  ")

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Same shape as MakeSql_MIT_Tanto, over the four JYU approver columns; gstrInpMan is read at
    ''' call time, so the text reflects whichever user is current when it is built.
    ''' </summary>
    Public Function MakeSql_JYU_Tanto() As String

        Dim strSQL As New System.Text.StringBuilder With {.Length = 0}

        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("JYU_FIRST_APPROVER_MAIN, ")
        strSQL.AppendLine("JYU_FIRST_APPROVER_SUB, ")
        strSQL.AppendLine("JYU_END_APPROVER_MAIN, ")
        strSQL.AppendLine("JYU_END_APPROVER_SUB ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" JYU_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR JYU_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR JYU_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "'  ")
        strSQL.AppendLine(" OR JYU_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "'  ")

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Same shape as MakeSql_MIT_Tanto, over the four URI approver columns.
    ''' </summary>
    Public Function MakeSql_URI_Tanto() As String

        Dim strSQL As New System.Text.StringBuilder With {.Length = 0}

        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("URI_FIRST_APPROVER_MAIN, ")
        strSQL.AppendLine("URI_FIRST_APPROVER_SUB, ")
        strSQL.AppendLine("URI_END_APPROVER_MAIN, ")
        strSQL.AppendLine("URI_END_APPROVER_SUB ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" URI_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR URI_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR URI_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR URI_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Same shape as MakeSql_MIT_Tanto, over the four HTU approver columns.
    ''' </summary>
    Public Function MakeSql_HTU_Tanto() As String

        Dim strSQL As New System.Text.StringBuilder With {.Length = 0}

        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("HTU_FIRST_APPROVER_MAIN, ")
        strSQL.AppendLine("HTU_FIRST_APPROVER_SUB, ")
        strSQL.AppendLine("HTU_END_APPROVER_MAIN, ")
        strSQL.AppendLine("HTU_END_APPROVER_SUB ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" HTU_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR HTU_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR HTU_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR HTU_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Same shape as MakeSql_MIT_Tanto, over the four SIR approver columns.
    ''' </summary>
    Public Function MakeSql_SIR_Tanto() As String

        Dim strSQL As New System.Text.StringBuilder With {.Length = 0}

        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("SIR_FIRST_APPROVER_MAIN, ")
        strSQL.AppendLine("SIR_FIRST_APPROVER_SUB, ")
        strSQL.AppendLine("SIR_END_APPROVER_MAIN, ")
        strSQL.AppendLine("SIR_END_APPROVER_SUB ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" SIR_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR SIR_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR SIR_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR SIR_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Runs the query and returns a number rather than SQL: the count of M29_TANTO rows that name
    ''' gstrInpMan in any of the twenty approver columns across MIT, JYU, URI, HTU and SIR.
    ''' COUNT(TAN_CD) skips rows whose TAN_CD is NULL. There is no Try, so if ExecuteAdapter leaves
    ''' no table, reading Tables(0) throws to the caller.
    ''' </summary>
    Public Function MakeSql_Syounin_Tanto() As Integer
        Dim strSQL As New System.Text.StringBuilder
        Dim dsTemp As New DataSet


        strSQL.Length = 0

        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("COUNT(TAN_CD) AS COUNT ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" MIT_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR MIT_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR MIT_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "'  ")
        strSQL.AppendLine(" OR MIT_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "'  ")
        strSQL.AppendLine(" OR JYU_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR JYU_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR JYU_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "'  ")
        strSQL.AppendLine(" OR JYU_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "'  ")
        strSQL.AppendLine(" OR URI_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR URI_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR URI_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR URI_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR HTU_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR HTU_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR HTU_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR HTU_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR SIR_FIRST_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR SIR_FIRST_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR SIR_END_APPROVER_MAIN = '" & FncSqlStr(gstrInpMan) & "' ")
        strSQL.AppendLine(" OR SIR_END_APPROVER_SUB = '" & FncSqlStr(gstrInpMan) & "' ")
        gcnnMain.ExecuteAdapter(strSQL.ToString, dsTemp, "")
        ' COUNT always yields one row, so Rows(0) exists whenever the query ran; a result of 0
        ' means the user is not named as an approver in any row.
        Return CType(dsTemp.Tables(0).Rows(0)("COUNT"), Integer)
    End Function

    ''' <summary>
    ''' Counts D01_MIT_HD headers of company gstrKaiCd that wait for gstrInpMan's approval, writes
    ''' the count to nKensu and returns the SQL that produced it. A header qualifies when
    ''' APPROVAL_FL = 1, no D06_JYU_HD row shares its MDATA_NO, and one of five branches picks
    ''' gstrInpMan for its pre-tax total. Inside each IN subquery, M29, D02 and D06 refer to the
    ''' outer joined rows, so the limits used are those of the header's own TAN_CD.
    ''' </summary>
    Public Function CountSql_MIT_Tanto(ByRef nKensu As Integer) As String
        Dim strSQL As New System.Text.StringBuilder
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("COUNT(*) AS KENSU")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("D01_MIT_HD AS D01 ")
        ' This join is used only by the IS NULL tests below: a header with any D06 row of the same
        ' company and MDATA_NO is excluded from every branch.
        strSQL.AppendLine("LEFT JOIN ( ")
        strSQL.AppendLine(" SELECT MDATA_NO, KAISYA_CD ")
        strSQL.AppendLine(" FROM D06_JYU_HD) AS D06 ON ")
        strSQL.AppendLine(" D06.MDATA_NO = D01.MDATA_NO AND D06.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN  ")
        strSQL.AppendLine(" M29_TANTO AS M29 ")
        strSQL.AppendLine(" ON D01.TAN_CD = M29.TAN_CD AND M29.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN ( ")
        ' Body lines are summed per MDATA_NO before the join, so each header meets at most one
        ' total row and COUNT(*) counts headers, not lines.
        strSQL.AppendLine(" SELECT MDATA_NO,KAISYA_CD,SUM(ZEIOFF)AS ZEIOFF_TOTAL ")
        strSQL.AppendLine(" FROM D02_MIT_BD ")
        strSQL.AppendLine(" GROUP BY MDATA_NO,KAISYA_CD )AS D02 ")
        strSQL.AppendLine(" ON D02.MDATA_NO=D01.MDATA_NO AND D02.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" ( ")
        ' Branch 1 covers the first approver when MIT_NOT_APPROVAL_FL = 0: the total lies in
        ' (NOT_KIN, FIRST_KIN], in its negative mirror [-FIRST_KIN, -NOT_KIN), or is exactly 0.
        ' With NOT_KIN 100000 and FIRST_KIN 500000, totals of 300000, -300000 and 0 qualify, while
        ' 50000 and 600000 do not.
        strSQL.AppendLine(" (D01.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D01.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" MIT_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" MIT_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.MIT_NOT_APPROVAL_KIN < D02.ZEIOFF_TOTAL AND D02.ZEIOFF_TOTAL <= M29.MIT_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.MIT_FIRST_APPROVAL_KIN*-1 <= D02.ZEIOFF_TOTAL AND D02.ZEIOFF_TOTAL < M29.MIT_NOT_APPROVAL_KIN*-1 ) OR ")
        strSQL.AppendLine(" ( D02.ZEIOFF_TOTAL=0 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D06.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D01.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        ' Branch 2 covers the first approver when MIT_NOT_APPROVAL_FL = 1. It uses the same two
        ' ranges as branch 1 but has no zero case, so a total of 0 does not reach this first
        ' approver.
        strSQL.AppendLine(" (D01.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D01.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" MIT_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" MIT_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.MIT_NOT_APPROVAL_KIN < D02.ZEIOFF_TOTAL AND D02.ZEIOFF_TOTAL <= M29.MIT_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.MIT_FIRST_APPROVAL_KIN*-1 <= D02.ZEIOFF_TOTAL AND D02.ZEIOFF_TOTAL < M29.MIT_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D06.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D01.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        ' Branch 3 covers the end approver when neither flag is set. There is no amount test, so
        ' every pending header of such a person counts, including one whose total is NULL because
        ' it has no body lines.
        strSQL.AppendLine(" (D01.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D01.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" MIT_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" MIT_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" MIT_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" D06.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D01.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        ' Branch 4 covers the end approver when MIT_NOT_APPROVAL_FL = 1 and MIT_FIRST_APPROVAL_FL
        ' = 0: totals beyond ±NOT_KIN. With NOT_KIN 100000, totals of 150000 and -150000 qualify,
        ' but 100000 does not.
        strSQL.AppendLine(" (D01.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D01.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" MIT_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" MIT_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" MIT_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.MIT_NOT_APPROVAL_KIN < D02.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D02.ZEIOFF_TOTAL < M29.MIT_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D06.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D01.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        ' Branch 5 covers the end approver when MIT_FIRST_APPROVAL_FL = 1: totals beyond
        ' ±FIRST_KIN. With FIRST_KIN 500000, 600000 qualifies but 500000 does not. A NULL total
        ' fails every amount test, so only branch 3 can count a header with no lines.
        strSQL.AppendLine(" (D01.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D01.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" (MIT_NOT_APPROVAL_FL = 0 OR MIT_NOT_APPROVAL_FL = 1) AND ")
        strSQL.AppendLine(" MIT_FIRST_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" MIT_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.MIT_FIRST_APPROVAL_KIN < D02.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D02.ZEIOFF_TOTAL < M29.MIT_FIRST_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D06.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D01.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) ")
        strSQL.AppendLine(" ) ")
        Dim dSet As DataSet = Nothing
        dSet = New DataSet
        gcnnMain.ExecuteAdapter(strSQL.ToString, dSet, "")
        ' There is no Try here: if ExecuteAdapter leaves no table, reading Tables(0) throws to the
        ' caller instead of setting nKensu.
        nKensu = CInt(dSet.Tables(0).Rows(0)("KENSU"))
        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Applies the same five-branch rule as CountSql_MIT_Tanto to D06_JYU_HD headers, with
    ''' D07_JYU_BD totals and the JYU settings of M29_TANTO. A header is excluded once any
    ''' D11_URI_HD, D21_HTU_HD or D31_SIR_HD row of the company shares its JDATA_NO.
    ''' </summary>
    Public Function CountSql_JYU_Tanto(ByRef nKensu As Integer) As String
        Dim strSQL As New System.Text.StringBuilder
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("COUNT(*) AS KENSU")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("D06_JYU_HD AS D06 ")
        ' These three left joins can each match several rows and multiply the joined rows. The IS
        ' NULL tests keep only headers with no match in all three, and each of those appears once,
        ' so COUNT(*) still counts headers.
        strSQL.AppendLine("LEFT JOIN ( ")
        strSQL.AppendLine(" SELECT JDATA_NO, KAISYA_CD ")
        strSQL.AppendLine(" FROM D11_URI_HD) AS D11 ON ")
        strSQL.AppendLine("D11.JDATA_NO = D06.JDATA_NO AND D11.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN ( ")
        strSQL.AppendLine(" SELECT JDATA_NO, KAISYA_CD ")
        strSQL.AppendLine(" FROM D21_HTU_HD) AS D21 ON ")
        strSQL.AppendLine("D21.JDATA_NO = D06.JDATA_NO AND D21.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN ( ")
        strSQL.AppendLine(" SELECT JDATA_NO, KAISYA_CD ")
        strSQL.AppendLine(" FROM D31_SIR_HD) AS D31 ON ")
        strSQL.AppendLine("D31.JDATA_NO = D06.JDATA_NO AND D31.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN  ")
        strSQL.AppendLine(" M29_TANTO AS M29 ")
        strSQL.AppendLine(" ON D06.TAN_CD = M29.TAN_CD AND M29.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN ( ")
        strSQL.AppendLine(" SELECT JDATA_NO,KAISYA_CD,SUM(ZEIOFF)AS ZEIOFF_TOTAL ")
        strSQL.AppendLine(" FROM D07_JYU_BD ")
        strSQL.AppendLine(" GROUP BY JDATA_NO,KAISYA_CD )AS D07 ")
        strSQL.AppendLine(" ON D07.JDATA_NO=D06.JDATA_NO AND D07.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" ( ")
        ' The branches follow the same order and amount ranges as in CountSql_MIT_Tanto, using
        ' D07.ZEIOFF_TOTAL and the JYU limits of the header's own person.
        strSQL.AppendLine(" (D06.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D06.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" JYU_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" JYU_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.JYU_NOT_APPROVAL_KIN < D07.ZEIOFF_TOTAL AND D07.ZEIOFF_TOTAL <= M29.JYU_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.JYU_FIRST_APPROVAL_KIN*-1 <= D07.ZEIOFF_TOTAL AND D07.ZEIOFF_TOTAL < M29.JYU_NOT_APPROVAL_KIN*-1 ) OR ")
        strSQL.AppendLine(" ( D07.ZEIOFF_TOTAL=0 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D11.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D06.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D06.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D06.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" JYU_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" JYU_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.JYU_NOT_APPROVAL_KIN < D07.ZEIOFF_TOTAL AND D07.ZEIOFF_TOTAL <= M29.JYU_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.JYU_FIRST_APPROVAL_KIN*-1 <= D07.ZEIOFF_TOTAL AND D07.ZEIOFF_TOTAL < M29.JYU_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D11.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D06.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D06.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D06.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" JYU_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" JYU_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" JYU_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" D11.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D06.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D06.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D06.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" JYU_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" JYU_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" JYU_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.JYU_NOT_APPROVAL_KIN < D07.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D07.ZEIOFF_TOTAL < M29.JYU_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D11.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D06.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D06.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D06.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" (JYU_NOT_APPROVAL_FL = 0 OR JYU_NOT_APPROVAL_FL = 1) AND ")
        strSQL.AppendLine(" JYU_FIRST_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" JYU_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.JYU_FIRST_APPROVAL_KIN < D07.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D07.ZEIOFF_TOTAL < M29.JYU_FIRST_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D11.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D06.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) ")
        strSQL.AppendLine(" ) ")
        Dim dSet As DataSet = Nothing
        dSet = New DataSet
        gcnnMain.ExecuteAdapter(strSQL.ToString, dSet, "")
        nKensu = CInt(dSet.Tables(0).Rows(0)("KENSU"))
        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Applies the same rule to D11_URI_HD headers, summing D12_URI_BD per DATA_NO. The exclusion
    ''' test differs: a header drops out once any D32_SIR_BD row of the company carries its DATA_NO
    ''' in UDATA_NO.
    ''' </summary>
    Public Function CountSql_URI_Tanto(ByRef nKensu As Integer) As String
        Dim strSQL As New System.Text.StringBuilder
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("COUNT(*) AS KENSU")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("D11_URI_HD AS D11 ")
        ' D32_SIR_BD is a body table, so a header may match many lines. Matched rows all carry a
        ' non-NULL KAISYA_CD and fail the IS NULL test, while an unmatched header yields one row,
        ' so the count stays one per header.
        strSQL.AppendLine("LEFT JOIN ( ")
        strSQL.AppendLine(" SELECT UDATA_NO, KAISYA_CD ")
        strSQL.AppendLine(" FROM D32_SIR_BD) AS D32 ON ")
        strSQL.AppendLine("D32.UDATA_NO = D11.DATA_NO AND D32.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN  ")
        strSQL.AppendLine(" M29_TANTO AS M29 ")
        strSQL.AppendLine(" ON D11.TAN_CD = M29.TAN_CD AND M29.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN ( ")
        strSQL.AppendLine(" SELECT DATA_NO,KAISYA_CD,SUM(ZEIOFF)AS ZEIOFF_TOTAL ")
        strSQL.AppendLine(" FROM D12_URI_BD ")
        strSQL.AppendLine(" GROUP BY DATA_NO,KAISYA_CD )AS D12 ")
        strSQL.AppendLine(" ON D12.DATA_NO=D11.DATA_NO AND D12.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" (")
        ' As in the other CountSql functions, a zero total reaches the first approver only through
        ' this first branch.
        strSQL.AppendLine(" (D11.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D11.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" URI_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" URI_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")

        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.URI_NOT_APPROVAL_KIN < D12.ZEIOFF_TOTAL AND D12.ZEIOFF_TOTAL <= M29.URI_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.URI_FIRST_APPROVAL_KIN*-1 <= D12.ZEIOFF_TOTAL AND D12.ZEIOFF_TOTAL < M29.URI_NOT_APPROVAL_KIN*-1 ) OR ")
        strSQL.AppendLine(" ( D12.ZEIOFF_TOTAL=0 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D32.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D11.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D11.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D11.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" URI_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" URI_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.URI_NOT_APPROVAL_KIN < D12.ZEIOFF_TOTAL AND D12.ZEIOFF_TOTAL <= M29.URI_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.URI_FIRST_APPROVAL_KIN*-1 <= D12.ZEIOFF_TOTAL AND D12.ZEIOFF_TOTAL < M29.URI_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D32.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D11.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D11.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D11.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" URI_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" URI_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" URI_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" D32.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D11.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D11.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D11.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" URI_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" URI_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" URI_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.URI_NOT_APPROVAL_KIN < D12.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D12.ZEIOFF_TOTAL < M29.URI_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D32.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D11.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D11.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D11.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" (URI_NOT_APPROVAL_FL = 0 OR URI_NOT_APPROVAL_FL = 1) AND ")
        strSQL.AppendLine(" URI_FIRST_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" URI_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.URI_FIRST_APPROVAL_KIN < D12.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D12.ZEIOFF_TOTAL < M29.URI_FIRST_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D32.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D11.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) ")
        strSQL.AppendLine(" ) ")
        Dim dSet As DataSet = Nothing
        dSet = New DataSet
        gcnnMain.ExecuteAdapter(strSQL.ToString, dSet, "")
        nKensu = CInt(dSet.Tables(0).Rows(0)("KENSU"))
        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Applies the same rule to D21_HTU_HD headers with D22_HTU_BD totals; a header is excluded
    ''' once any D31_SIR_HD row of the company carries its HDATA_NO.
    ''' </summary>
    Public Function CountSql_HTU_Tanto(ByRef nKensu As Integer) As String
        Dim strSQL As New System.Text.StringBuilder
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("COUNT(*) AS KENSU")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("D21_HTU_HD AS D21 ")
        ' As with the other exclusion joins, only unmatched headers pass the IS NULL tests below,
        ' and each of them contributes one joined row.
        strSQL.AppendLine("LEFT JOIN ( ")
        strSQL.AppendLine(" SELECT HDATA_NO, KAISYA_CD ")
        strSQL.AppendLine(" FROM D31_SIR_HD) AS D31 ON ")
        strSQL.AppendLine("D31.HDATA_NO = D21.HDATA_NO AND D31.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN  ")
        strSQL.AppendLine(" M29_TANTO AS M29 ")
        strSQL.AppendLine(" ON D21.TAN_CD = M29.TAN_CD AND M29.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN ( ")
        strSQL.AppendLine(" SELECT HDATA_NO,KAISYA_CD,SUM(ZEIOFF)AS ZEIOFF_TOTAL ")
        strSQL.AppendLine(" FROM D22_HTU_BD ")
        strSQL.AppendLine(" GROUP BY HDATA_NO,KAISYA_CD )AS D22 ")
        strSQL.AppendLine(" ON D22.HDATA_NO=D21.HDATA_NO AND D22.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" (D21.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D21.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" HTU_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" HTU_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")

        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.HTU_NOT_APPROVAL_KIN < D22.ZEIOFF_TOTAL AND D22.ZEIOFF_TOTAL <= M29.HTU_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.HTU_FIRST_APPROVAL_KIN*-1 <= D22.ZEIOFF_TOTAL AND D22.ZEIOFF_TOTAL < M29.HTU_NOT_APPROVAL_KIN*-1 ) OR ")
        strSQL.AppendLine(" ( D22.ZEIOFF_TOTAL=0 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D21.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D21.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" HTU_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" HTU_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.HTU_NOT_APPROVAL_KIN < D22.ZEIOFF_TOTAL AND D22.ZEIOFF_TOTAL <= M29.HTU_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.HTU_FIRST_APPROVAL_KIN*-1 <= D22.ZEIOFF_TOTAL AND D22.ZEIOFF_TOTAL < M29.HTU_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D21.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D21.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" HTU_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" HTU_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" HTU_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D21.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D21.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" HTU_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" HTU_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" HTU_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.HTU_NOT_APPROVAL_KIN < D22.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D22.ZEIOFF_TOTAL < M29.HTU_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D21.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D21.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" (HTU_NOT_APPROVAL_FL = 0 OR HTU_NOT_APPROVAL_FL = 1) AND ")
        strSQL.AppendLine(" HTU_FIRST_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" HTU_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.HTU_FIRST_APPROVAL_KIN < D22.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D22.ZEIOFF_TOTAL < M29.HTU_FIRST_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D31.KAISYA_CD IS NULL AND")
        strSQL.AppendLine(" D21.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) ")
        strSQL.AppendLine(" ) ")
        Dim dSet As DataSet = Nothing
        dSet = New DataSet
        gcnnMain.ExecuteAdapter(strSQL.ToString, dSet, "")
        nKensu = CInt(dSet.Tables(0).Rows(0)("KENSU"))
        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Applies the same five branches to D31_SIR_HD headers with D32_SIR_BD totals, but with no
    ''' exclusion join: every pending header of the company that meets a branch is counted.
    ''' </summary>
    Public Function CountSql_SIR_Tanto(ByRef nKensu As Integer) As String
        Dim strSQL As New System.Text.StringBuilder
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("COUNT(*) AS KENSU")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("D31_SIR_HD AS D31 ")
        strSQL.AppendLine("LEFT JOIN  ")
        strSQL.AppendLine(" M29_TANTO AS M29 ")
        strSQL.AppendLine(" ON D31.TAN_CD = M29.TAN_CD AND M29.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("LEFT JOIN ( ")
        ' Here D32_SIR_BD is grouped and joined by DATA_NO, whereas CountSql_URI_Tanto joins the
        ' same table through UDATA_NO.
        strSQL.AppendLine(" SELECT DATA_NO,KAISYA_CD,SUM(ZEIOFF)AS ZEIOFF_TOTAL ")
        strSQL.AppendLine(" FROM D32_SIR_BD ")
        strSQL.AppendLine(" GROUP BY DATA_NO,KAISYA_CD )AS D32 ")
        strSQL.AppendLine(" ON D32.DATA_NO=D31.DATA_NO AND D32.KAISYA_CD ='" & FncSqlStr(gstrKaiCd) & "'")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" (D31.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D31.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" SIR_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" SIR_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")

        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.SIR_NOT_APPROVAL_KIN < D32.ZEIOFF_TOTAL AND D32.ZEIOFF_TOTAL <= M29.SIR_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.SIR_FIRST_APPROVAL_KIN*-1 <= D32.ZEIOFF_TOTAL AND D32.ZEIOFF_TOTAL < M29.SIR_NOT_APPROVAL_KIN*-1 ) OR ")
        strSQL.AppendLine(" ( D32.ZEIOFF_TOTAL=0 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D31.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D31.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D31.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" SIR_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" SIR_FIRST_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.SIR_NOT_APPROVAL_KIN < D32.ZEIOFF_TOTAL AND D32.ZEIOFF_TOTAL <= M29.SIR_FIRST_APPROVAL_KIN ) OR ")
        strSQL.AppendLine(" ( M29.SIR_FIRST_APPROVAL_KIN*-1 <= D32.ZEIOFF_TOTAL AND D32.ZEIOFF_TOTAL < M29.SIR_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D31.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D31.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D31.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" SIR_NOT_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" SIR_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" SIR_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" D31.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D31.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D31.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" SIR_NOT_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" SIR_FIRST_APPROVAL_FL = 0 AND ")
        strSQL.AppendLine(" SIR_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.SIR_NOT_APPROVAL_KIN < D32.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D32.ZEIOFF_TOTAL < M29.SIR_NOT_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D31.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) OR ")
        strSQL.AppendLine(" (D31.APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" D31.TAN_CD IN ( ")
        strSQL.AppendLine("SELECT  ")
        strSQL.AppendLine("TAN_CD ")
        strSQL.AppendLine("FROM  ")
        strSQL.AppendLine("M29_TANTO  ")
        strSQL.AppendLine("WHERE  ")
        strSQL.AppendLine(" (SIR_NOT_APPROVAL_FL = 0 OR SIR_NOT_APPROVAL_FL = 1) AND ")
        strSQL.AppendLine(" SIR_FIRST_APPROVAL_FL = 1 AND ")
        strSQL.AppendLine(" SIR_END_APPROVER_MAIN='" & FncSqlStr(gstrInpMan) & "' AND ")
        strSQL.AppendLine(" (")
        strSQL.AppendLine(" ( M29.SIR_FIRST_APPROVAL_KIN < D32.ZEIOFF_TOTAL ) OR ")
        strSQL.AppendLine(" ( D32.ZEIOFF_TOTAL < M29.SIR_FIRST_APPROVAL_KIN*-1 ) ")
        strSQL.AppendLine(" ) AND")
        strSQL.AppendLine(" D31.KAISYA_CD='" & FncSqlStr(gstrKaiCd) & "')) ")
        strSQL.AppendLine(" ) ")
        Dim dSet As DataSet = Nothing
        dSet = New DataSet
        gcnnMain.ExecuteAdapter(strSQL.ToString, dSet, "")
        nKensu = CInt(dSet.Tables(0).Rows(0)("KENSU"))
        Return strSQL.ToString
    End Function
#End Region


    ''' <summary>
    ''' Deletes C16_OPERATION_LOG rows older than a retention period in months, read by
    ''' FK01_ReadUnyo_SaveLogMonth and measured back from the database server's time. Every failure,
    ''' including a non-numeric setting or a failed delete, is silently ignored.
    ''' </summary>
    Friend Sub OpeLog_Delete()
        Dim strSQL As New System.Text.StringBuilder

        Dim strSaveLogMonth As String = ""

        Try
            Call FK01.FK01_ReadUnyo_SaveLogMonth(strSaveLogMonth)

            ' An empty setting skips the delete entirely.
            If strSaveLogMonth = "" Then
                Exit Try
            End If

            strSQL.AppendLine("DELETE FROM C16_OPERATION_LOG ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine("OPE_DATE < ")
            ' CInt turns the setting into a number: "6" gives DATEADD(MONTH, -6, server time), and
            ' rows with an OPE_DATE before that moment are deleted. A value CInt cannot convert
            ' throws, and the Catch ends the call silently. The server time is passed as a quoted
            ' string for DATEADD to convert.
            strSQL.AppendLine("(SELECT DATEADD (MONTH, -" & CInt(strSaveLogMonth) & ", '" & FncSqlStr(gcnnMain.GetSvrTime(False)) & "' ))")
            ' Runs without an explicit transaction, and its result is not checked.
            gcnnMain.RunSql(strSQL.ToString, 0)

        Catch ex As Exception
        End Try

    End Sub

End Module
