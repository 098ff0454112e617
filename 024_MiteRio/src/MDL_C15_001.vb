' Reads and updates the C15_UNYO operating-settings table for the current company, and pushes some
' setting changes into the C12_PROGRAM and C11_KOUMOKU tables. GetUnyoInfo loads the company-wide
' settings rows into module-level m_unyoData. KousinUnyoDB checks its key/value lists, then opens
' one transaction on gcnnMain. Inside it, it writes the settings rows and then calls
' Update_C12_PROGRAM or Update_C11_KOUMOKU for keys that switch menus or fields, committing only
' if every step returns OK. SyouninOption_ON, Seek_ApprovalFl and Seek_Approver are standalone
' reads on approval setup. Each public function builds SQL by concatenation, quotes strings
' through EscSql, reports failures in PO_ErrMsg and starts its result at -255 until success sets
' cRTN_OK.
Option Explicit On
Option Strict On

Module MDL_C15_001

    ''' <summary>運用設定マスタを取得し「m_unyoData」にセットする</summary>
    ''' <param name="PO_ErrMsg">[Out]エラーメッセージ</param>
    ''' <param name="PI_Lock">[In]レコードロック（排他制御）</param>
    ''' <returns>0=成功、0以外=失敗</returns>
    Public Function GetUnyoInfo(ByRef PO_ErrMsg As String, Optional ByVal PI_Lock As Boolean = False) As Integer
        Dim strSQL As String        'SQL文
        Dim enErr As Com01Def.Com01Err     'Function戻り値
        ' -255 is the failure default; only the cRTN_OK assignment changes it, so every Exit Try
        ' before that point returns failure.
        Dim iRetCD As Integer = -255

        Try

            PO_ErrMsg = ""

            '========================================
            'ＳＱＬ文の作成
            '========================================
            strSQL = "SELECT " &
                        "PG_ID, " &
                        "TAN_CD, " &
                        "UNYO_KEY, " &
                        "KEY_NM, " &
                        "CAPTION, " &
                        "UNYO_VAL, " &
                        "HENKO_OK, " &
                        "HYOJI_OK, " &
                        "BIKOU_1, " &
                        "BIKOU_2, " &
                        "BIKOU_3 " &
                     "FROM C15_UNYO " &
                     "WHERE "
            ' The filter matches only rows whose PG_ID and TAN_CD are empty strings, narrowed to
            ' the current company through gstrKaiCd.
            strSQL &= " PG_ID = '' AND "    'm_PgId
            strSQL &= " TAN_CD = '' AND "   'm_TantoCd
            strSQL &= " KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            '前回検索分のデータセットをクリア
            If Not m_unyoData Is Nothing Then
                ' The previous result is disposed before it is replaced, so after each call
                ' m_unyoData holds only this query's rows; any reference still held to the old
                ' DataSet points at a disposed object.
                m_unyoData.Dispose()
                m_unyoData = Nothing
            End If

            'データセット(フォームレベル)
            m_unyoData = New DataSet()

            enErr = gcnnMain.ExecuteAdapter(strSQL, m_unyoData, "")

            ' Any result other than Ok or Inv is a read failure; m_unyoData is left as the new
            ' empty DataSet and -255 is returned.
            If enErr <> Com01Def.Com01Err.Ok And enErr <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "運用設定マスタからの取得に失敗しました"
                Exit Try
            End If

            ' Inv is reported in PO_ErrMsg but the method still returns cRTN_OK, so a caller must
            ' test the message, not just the return code, to notice an empty table.
            If enErr = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "運用設定マスタにデータがありませんでした"
            End If

            iRetCD = FKDef.cRTN_OK

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message carries the exception
            ' text followed by the module's type name and the method name.
            Dim r As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & r.GetMethod().ReflectedType.ToString & vbCrLf & r.GetMethod().Name
            Exit Try
        End Try

        '========================================
        '戻り値の設定(0=OK, 0<>NG)
        '========================================

        Return (iRetCD)

    End Function

    ''' <summary>運用設定マスタを更新する</summary>
    ''' <param name="PI_Key">[In]運用設定キーのリスト</param>
    ''' <param name="PI_ValNew">[In]変更後の運用設定値のリスト</param>
    ''' <param name="PI_Key_zensya">[In]運用設定キーのリスト（全社更新分）</param>
    ''' <param name="PI_ValNew_zensya">[In]変更後の運用設定値のリスト（全社更新分）</param>
    ''' <param name="PO_ErrMsg">[Out]エラーメッセージ</param>
    ''' <returns>0=成功、0以外=失敗</returns>
    Public Function KousinUnyoDB(ByRef PI_Key As List(Of String),
                                 ByRef PI_ValNew As List(Of String),
                                 ByRef PI_Key_zensya As List(Of String),
                                 ByRef PI_ValNew_zensya As List(Of String),
                                 ByRef PO_ErrMsg As String) As Integer

        ' True only between a successful BeginTrans and Commit; the Finally rolls back only while
        ' it is set.
        Dim blnTran As Boolean

        Dim iRecordCnt As Integer   'レコードカウンタ
        Dim strSQL As String        'SQL文
        Dim iRetCD As Integer = -255
        Dim enErr As Com01Def.Com01Err

        ' Declared outside Try so the Finally can dispose it when the lock query fails before the
        ' explicit Dispose.
        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            '========================================
            '運用設定キーのリストなし？
            '========================================
            If PI_Key Is Nothing Then
                PO_ErrMsg = "運用設定キーのリストがNothingです"
                Exit Try
            End If

            '========================================
            '変更後の運用設定値のリストなし？
            '========================================
            If PI_ValNew Is Nothing Then
                PO_ErrMsg = "変更後の運用設定値のリストがNothingです"
                Exit Try
            End If

            '========================================
            'キーと値の数が合っている？
            '========================================
            If PI_Key.Count <> PI_ValNew.Count Then
                ' Keys and values are paired by index, so mismatched counts are rejected before
                ' any database work; for example, 3 keys with 2 values stops here.
                PO_ErrMsg = "運用設定キーと変更後の運用設定値の数が一致しません"
                Exit Try
            End If

            '========================================
            '運用設定キーのリストなし？（全社更新分）
            '========================================
            If PI_Key_zensya Is Nothing Then
                PO_ErrMsg = "運用設定キーのリストがNothingです（全社更新分）"
                Exit Try
            End If

            '========================================
            '変更後の運用設定値のリストなし？（全社更新分）
            '========================================
            If PI_ValNew_zensya Is Nothing Then
                PO_ErrMsg = "変更後の運用設定値のリストがNothingです（全社更新分）"
                Exit Try
            End If

            '========================================
            'キーと値の数が合っている？（全社更新分）
            '========================================
            If PI_Key_zensya.Count <> PI_ValNew_zensya.Count Then
                PO_ErrMsg = "運用設定キーと変更後の運用設定値の数が一致しません（全社更新分）"
                Exit Try
            End If

            '更新対象なし
            If PI_Key.Count = 0 AndAlso PI_Key_zensya.Count = 0 Then
                ' With both lists empty the method returns OK without opening a transaction or
                ' touching any table.
                iRetCD = FKDef.cRTN_OK
                Exit Try
            End If

            '========================================
            'トランザクション開始
            '========================================
            If gcnnMain.BeginTrans = Com01Def.Com01Err.Ok Then
                blnTran = True
            Else
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If

            '========================================
            '更新データロック（运用设定マスタ）
            '========================================
            strSQL = "SELECT CNTER FROM C15_UNYO WITH (UPDLOCK) "
            strSQL = strSQL & "WHERE"

            ' With no KAISYA_CD filter, this takes UPDLOCK on every C15_UNYO row with empty PG_ID
            ' and TAN_CD, for all companies; the locks last until Commit or RollBack and so cover
            ' both update loops.
            strSQL = strSQL & " PG_ID = '' "        'm_PgId
            strSQL = strSQL & " AND TAN_CD = '' "   'm_TantoCd

            ds = New DataSet

            ' Only a negative result counts as a lock failure; the rows read are thrown away,
            ' since the SELECT exists for its lock.
            If gcnnMain.ExecuteAdapter(strSQL, ds, "") < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try
            End If

            ds.Dispose()
            ds = Nothing

            ' First loop: company-level keys, each written only to the current company's row.
            ' CNTER is incremented on every update.
            For iIdx As Integer = 0 To PI_Key.Count - 1
                '========================================
                '更新データロック（运用设定マスタ）:end
                '========================================
                '運用設定マスタの更新
                '========================================
                strSQL = "UPDATE C15_UNYO SET "

                strSQL &= " UNYO_VAL = '" & EscSql(PI_ValNew(iIdx)) & "', "
                strSQL &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
                strSQL &= " INPMAN = '" & EscSql(gstrInpMan) & "', "
                strSQL &= " CNTER = CNTER+1 "
                strSQL &= "WHERE "

                strSQL &= " UNYO_KEY = '" & EscSql(PI_Key(iIdx)) & "' AND "
                strSQL &= " PG_ID = '' AND "    'm_PgId
                strSQL &= " TAN_CD = '' AND "   'm_TantoCd
                strSQL &= " KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

                ' The update must touch exactly one row; zero rows (key absent for this company)
                ' or more than one fails and rolls back the whole batch.
                If gcnnMain.RunSql(strSQL, iRecordCnt) = Com01Def.Com01Err.Ok And iRecordCnt = 1 Then
                    ' OK
                Else
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました"
                    Exit Try
                End If

            Next

            '========================================
            'テーブル（运用设定マスタ）（全社更新分）
            '========================================
            For iIdx As Integer = 0 To PI_Key_zensya.Count - 1

                '========================================
                '運用設定マスタの更新（全社更新分）
                '========================================
                strSQL = "UPDATE C15_UNYO SET "

                strSQL &= " UNYO_VAL = '" & EscSql(PI_ValNew_zensya(iIdx)) & "', "
                strSQL &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
                strSQL &= " INPMAN = '" & EscSql(gstrInpMan) & "', "
                strSQL &= " CNTER = CNTER+1 "
                strSQL &= "WHERE "

                strSQL &= " UNYO_KEY = '" & EscSql(PI_Key_zensya(iIdx)) & "' AND "
                strSQL &= " PG_ID = '' AND "    'm_PgId
                ' Without a KAISYA_CD filter, one UPDATE sets this key for every company that has
                ' the row.
                strSQL &= " TAN_CD = '' "       'm_TantoCd

                ' Any positive row count is accepted here, e.g. 5 companies give 5 rows; only zero
                ' rows or a failed run aborts.
                If gcnnMain.RunSql(strSQL, iRecordCnt) = Com01Def.Com01Err.Ok And iRecordCnt > 0 Then
                    ' OK
                Else
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました（全社更新分）"
                    Exit Try
                End If

            Next

            '========================================
            '運用設定マスタの更新値によってプログラムマスタを更新
            '（更新対象は、全社に設定されている運用設定に限ります）
            '========================================
            For iIdx As Integer = 0 To PI_Key.Count - 1

                ' Runs after all settings rows are written, in the same transaction. Only the keys
                ' listed here have side effects; any other key changes C15_UNYO alone.
                Select Case PI_Key(iIdx)

                    Case "TOKHIN_TANKA_KBN"                             '<得意品単価区分>
                        ' CInt throws on a non-numeric value; the Catch turns that into a message
                        ' and the Finally rolls back. Example: "2" sets SIYO_KBN 1 on both M54 and
                        ' M56, "1" on M54 only, and any other number hides both.
                        Select Case CInt(PI_ValNew(iIdx))
                            Case 1      'レコード

                                ' Each helper writes its own error text into PO_ErrMsg; a negative
                                ' return exits the outer Try with that text, and the rollback
                                ' follows.
                                If Update_C12_PROGRAM(gstrKaiCd, "M54", 1, PO_ErrMsg) < 0 Then Exit Try
                                If Update_C12_PROGRAM(gstrKaiCd, "M56", 0, PO_ErrMsg) < 0 Then Exit Try

                            Case 2      'ヘッダー

                                If Update_C12_PROGRAM(gstrKaiCd, "M54", 1, PO_ErrMsg) < 0 Then Exit Try
                                If Update_C12_PROGRAM(gstrKaiCd, "M56", 1, PO_ErrMsg) < 0 Then Exit Try

                            Case Else   '0

                                If Update_C12_PROGRAM(gstrKaiCd, "M54", 0, PO_ErrMsg) < 0 Then Exit Try
                                If Update_C12_PROGRAM(gstrKaiCd, "M56", 0, PO_ErrMsg) < 0 Then Exit Try

                        End Select

                    Case "SIRHIN_TANKA_KBN"                             '<仕入品単価区分>
                        ' "1" enables M55; any other number disables it, and a non-numeric value
                        ' throws as above.
                        Select Case CInt(PI_ValNew(iIdx))

                            Case 1      '1:使用する

                                If Update_C12_PROGRAM(gstrKaiCd, "M55", 1, PO_ErrMsg) < 0 Then Exit Try

                            Case Else   '0:使用しない

                                If Update_C12_PROGRAM(gstrKaiCd, "M55", 0, PO_ErrMsg) < 0 Then Exit Try

                        End Select

                    Case "USE_SOUKO"                                    '<倉庫指定の使用有無>
                        ' These keys compare the string itself, so only exactly "1" enables the
                        ' field; "01" or " 1" disables it, unlike the CInt cases above.
                        Select Case CStr(PI_ValNew(iIdx))

                            Case "1"    '項目あり

                                ' Update_C11_KOUMOKU always scopes to gstrKaiCd, so field use
                                ' changes only for the current company even though the setting row
                                ' is company-level.
                                If Update_C11_KOUMOKU("SOUKO_CD", 1, PO_ErrMsg) < 0 Then Exit Try

                            Case Else   '0:使用しない

                                If Update_C11_KOUMOKU("SOUKO_CD", 0, PO_ErrMsg) < 0 Then Exit Try

                        End Select

                    Case "USE_IRISU_CASE"                               '<入数・ケース入数の使用有無>
                        Select Case CStr(PI_ValNew(iIdx))

                            Case "1"    '項目あり

                                If Update_C11_KOUMOKU("IRI_SUR", 1, PO_ErrMsg) < 0 Then Exit Try
                                ' One value drives both quantity fields, so IRI_SUR and CASE_SUR
                                ' always receive the same SIYO_KBN.
                                If Update_C11_KOUMOKU("CASE_SUR", 1, PO_ErrMsg) < 0 Then Exit Try

                            Case Else   '0:使用しない

                                If Update_C11_KOUMOKU("IRI_SUR", 0, PO_ErrMsg) < 0 Then Exit Try
                                If Update_C11_KOUMOKU("CASE_SUR", 0, PO_ErrMsg) < 0 Then Exit Try

                        End Select

                    Case "USE_KENMEI"                                   '<件名の使用有無>
                        Select Case CStr(PI_ValNew(iIdx))

                            Case "1"    '項目あり

                                If Update_C11_KOUMOKU("KENMEI", 1, PO_ErrMsg) < 0 Then Exit Try

                            Case Else   '0:使用しない

                                If Update_C11_KOUMOKU("KENMEI", 0, PO_ErrMsg) < 0 Then Exit Try

                        End Select

                End Select

            Next

            '========================================
            '運用設定マスタの更新値によってプログラムマスタを更新
            '（更新対象は、全社に設定されている運用設定に限ります）
            '========================================
            ' 会計ソフトの選択
            ' C81：弥生    C83:奉行i   C84:大臣

            For iIdx As Integer = 0 To PI_Key_zensya.Count - 1

                ' Second loop: among company-wide keys, only KAIKEI_SOFT has side effects.
                Select Case PI_Key_zensya(iIdx)

                    Case "KAIKEI_SOFT"                                  ' <会計ソフト選択>

                        ' Six program IDs in three pairs, one pair per accounting choice. All six
                        ' are hidden first, so switching the choice leaves only the selected pair
                        ' visible.
                        Dim arrSoft() As String = {"C81", "F21", "C83", "F23", "C84", "F24"}

                        'メニュー非表示
                        For i As Integer = 0 To arrSoft.Length - 1
                            ' An empty company code widens the lock and the update to every
                            ' company's row for this program, so every company's menus
                            ' change.
                            If Update_C12_PROGRAM("", arrSoft(i), 0, PO_ErrMsg) < 0 Then Exit Try
                        Next

                        '選択毎表示域コントール
                        Select Case CType(PI_ValNew_zensya(iIdx), FKDef.genmKaikeiSoft)
                            ' The string value is converted to the enum. A value matching none of
                            ' the three members leaves all six programs hidden, and a non-numeric
                            ' value throws and rolls back.
                            Case FKDef.genmKaikeiSoft.Yayoi   '弥生

                                'メニュー表示
                                If Update_C12_PROGRAM("", "C81", 1, PO_ErrMsg) < 0 Then Exit Try
                                If Update_C12_PROGRAM("", "F21", 1, PO_ErrMsg) < 0 Then Exit Try


                            Case FKDef.genmKaikeiSoft.Bugyo_i 'Bugyo i

                                If Update_C12_PROGRAM("", "C83", 1, PO_ErrMsg) < 0 Then Exit Try
                                If Update_C12_PROGRAM("", "F23", 1, PO_ErrMsg) < 0 Then Exit Try

                            Case FKDef.genmKaikeiSoft.Daijin  '大臣

                                If Update_C12_PROGRAM("", "C84", 1, PO_ErrMsg) < 0 Then Exit Try
                                If Update_C12_PROGRAM("", "F24", 1, PO_ErrMsg) < 0 Then Exit Try

                        End Select

                End Select
            Next

            'トランザクションのコミット
            If gcnnMain.Commit() <> Com01Def.Com01Err.Ok Then
                ' A failed Commit leaves blnTran True, so the Finally still issues RollBack.
                PO_ErrMsg = "トランザクションの確定に失敗しました。"
                Exit Try
            End If
            ' Cleared only after Commit succeeds, so the Finally never rolls back committed work.
            blnTran = False

            iRetCD = FKDef.cRTN_OK
            Exit Try

        Catch ex As Exception
            Dim r As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & r.GetMethod().ReflectedType.ToString & vbCrLf & r.GetMethod().Name
            Exit Try
        Finally

            'ロールバック
            If iRetCD <> FKDef.cRTN_OK Then
                ' A rollback needs both a failed result and an open transaction; validation
                ' failures before BeginTrans skip it. RollBack's own result is not checked.
                If blnTran = True Then
                    gcnnMain.RollBack()
                    blnTran = False
                End If
            End If

            ' Reached with ds set only when the lock query failed before its explicit disposal.
            If Not ds Is Nothing Then
                ds.Dispose()
                ds = Nothing
            End If

        End Try

        '========================================
        '戻り値の設定(0=OK, 0<>NG)
        '========================================

        Return (iRetCD)

    End Function

    ''' <summary>プログラムマスタ:排他</summary>
    ''' <param name="PI_kaisyaCd">[In]企業コード</param>
    ''' <param name="PI_Pgid">[In]更新するPGID</param>
    ''' <param name="PI_SiyoKbn">[In]使用</param>
    ''' <param name="PO_ErrMsg">[Out]エラーメッセージ</param>
    ''' <returns>0=成功、0以外=失敗</returns>
    Public Function Update_C12_PROGRAM(PI_kaisyaCd As String, PI_Pgid As String, ByRef PI_SiyoKbn As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Locks and updates SIYO_KBN for one program of the given company, or of every company
        ' when the code is blank. No transaction is
        ' opened here, so the lock lasts as long as the caller's transaction.
        Dim strSql As String '汎用SQL文

        ' Stays -255 on every exit before the successful update.
        Dim iRetCD As Integer = -255

        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            '事前チェック
            '更新するPGID
            If PI_Pgid = "" Then
                ' An empty program ID is rejected before any SQL runs.
                PO_ErrMsg = "更新するPGIDを指定してください"
                Exit Try
            End If

            '------------------------------------
            'プログラムマスタ:排他
            '------------------------------------
            strSql = "SELECT CNTER FROM C12_PROGRAM WITH (UPDLOCK) "
            strSql &= "WHERE"
            strSql &= " PG_ID = '" & EscSql(PI_Pgid) & "' "

            ' The code is trimmed before testing, so a code made only of spaces acts like a blank
            ' one.
            If Not PI_kaisyaCd.Trim = "" Then
                strSql &= " AND KAISYA_CD = '" & EscSql(PI_kaisyaCd.Trim) & "' "
            End If

            ds = New DataSet

            ' The SELECT exists only for its UPDLOCK; rows are discarded, and only a negative
            ' result is a failure.
            If gcnnMain.ExecuteAdapter(strSql, ds, "") < 0 Then
                PO_ErrMsg = "プログラムテーブルのロックに失敗しました。"
                Exit Try
            End If

            ds.Dispose()
            ds = Nothing

            strSql = "UPDATE C12_PROGRAM SET "
            ' PI_SiyoKbn is an Integer spliced unquoted, so the column receives a numeric literal
            ' such as 0 or 1.
            strSql &= " SIYO_KBN = " & PI_SiyoKbn & ", " 'プログラムマスタ
            strSql &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            strSql &= " INPMAN = '" & EscSql(gstrInpMan) & "', "
            strSql &= " CNTER = CNTER+1 "
            strSql &= "WHERE "
            strSql &= " PG_ID = '" & EscSql(PI_Pgid) & "' " 'm_pgid
            ' Same filter as the lock, so the update covers exactly the rows locked above.
            If Not PI_kaisyaCd.Trim = "" Then
                strSql &= " AND KAISYA_CD = '" & EscSql(PI_kaisyaCd.Trim) & "' "
            End If

            ' Only a negative result fails; an update that matches no rows, such as for an unknown
            ' program ID, still returns cRTN_OK.
            If gcnnMain.RunSql(strSql, 0) < 0 Then
                PO_ErrMsg = "プログラムテーブルの更新に失敗しました(" & PI_Pgid & ")"
                Exit Try
            End If

            iRetCD = FKDef.cRTN_OK

        Catch ex As Exception
            Dim r As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & r.GetMethod().ReflectedType.ToString & vbCrLf & r.GetMethod().Name
            Exit Try
        Finally

            If Not ds Is Nothing Then
                ds.Dispose()
                ds = Nothing
            End If

        End Try

        '------------------------------------
        '戻り値の設定(0=OK, 0<>NG)
        '------------------------------------
        Return (iRetCD)

    End Function

    ''' <summary>項目スキップテーブル:排他</summary>
    ''' <param name="PI_Koumoku">[In]更新する項目名</param>
    ''' <param name="PI_SiyoKbn">[In]使用区分</param>
    ''' <param name="PO_ErrMsg">[Out]エラーメッセージ</param>
    ''' <returns>0=成功、0以外=失敗</returns>
    Public Function Update_C11_KOUMOKU(PI_Koumoku As String, ByRef PI_SiyoKbn As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim strSql As String '汎用SQL文

        ' Same contract as Update_C12_PROGRAM: -255 until the update succeeds.
        Dim iRetCD As Integer = -255

        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            '事前チェック
            '更新する項目名
            If PI_Koumoku = "" Then
                PO_ErrMsg = "更新する項目名を指定してください"
                Exit Try
            End If

            '------------------------------------
            '項目スキップテーブル:排他
            '------------------------------------
            strSql = "SELECT CNTER FROM C11_KOUMOKU WITH (UPDLOCK) "
            strSql &= "WHERE"
            ' Unlike Update_C12_PROGRAM, the company is always gstrKaiCd, so lock and update
            ' affect only the current company's row for this item. No transaction is opened here.
            strSql &= " KOUMOKU = '" & EscSql(PI_Koumoku) & "' AND "
            strSql &= " KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            ds = New DataSet

            If gcnnMain.ExecuteAdapter(strSql, ds, "") < 0 Then
                PO_ErrMsg = "項目スキップテーブルのロックに失敗しました。"
                Exit Try
            End If

            ds.Dispose()
            ds = Nothing

            strSql = "UPDATE C11_KOUMOKU SET "
            strSql &= " SIYO_KBN = " & PI_SiyoKbn & ", "
            strSql &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            strSql &= " INPMAN = '" & EscSql(gstrInpMan) & "', "
            strSql &= " CNTER = CNTER+1 "
            strSql &= "WHERE "
            strSql &= " KOUMOKU = '" & EscSql(PI_Koumoku) & "' AND "
            strSql &= " KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            ' As in Update_C12_PROGRAM, zero affected rows still counts as success.
            If gcnnMain.RunSql(strSql, 0) < 0 Then
                PO_ErrMsg = "項目スキップテーブルの更新に失敗しました(" & PI_Koumoku & ")"
                Exit Try
            End If

            iRetCD = FKDef.cRTN_OK

        Catch ex As Exception
            Dim r As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & r.GetMethod().ReflectedType.ToString & vbCrLf & r.GetMethod().Name
            Exit Try
        Finally

            If Not ds Is Nothing Then
                ds.Dispose()
                ds = Nothing
            End If

        End Try

        '------------------------------------
        '戻り値の設定(0=OK, 0<>NG)
        '------------------------------------
        Return (iRetCD)

    End Function

    ''' <summary>承認機能がONか判定する</summary>
    ''' <param name="PO_SyouninOptionFl">[out]判定結果</param>
    ''' <param name="PO_ErrMsg">[Out]エラーメッセージ</param>
    ''' <returns>0=成功、0以外=失敗</returns>
    Public Function SyouninOption_ON(ByRef PO_SyouninOptionFl As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim iRetCD As Integer = -255

        Dim enErr As Com01Def.Com01Err

        Dim strSQL As String        'SQL文
        Dim ds As DataSet = Nothing
        Dim dr As System.Data.DataRow

        Try

            PO_ErrMsg = ""

            '===================================================
            '承認機能がONか判定する
            '===================================================
            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= " UNYO_VAL "
            strSQL &= "FROM "
            strSQL &= "C15_UNYO "
            strSQL &= "WHERE "
            ' No PG_ID or TAN_CD filter here, so any SYOUNIN_OPTION row of the current company
            ' matches.
            strSQL &= " UNYO_KEY = 'SYOUNIN_OPTION' AND "   '<承認機能入力>
            strSQL &= " KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            '------------------------------------
            'メインSQL実行
            '------------------------------------
            'データセットオブジェクトの作成
            ds = New DataSet

            enErr = gcnnMain.ExecuteAdapter(strSQL, ds, "")

            If enErr <> Com01Def.Com01Err.Ok Then
                ' On Inv the method returns InvalidKey_15 with PO_ErrMsg empty and
                ' PO_SyouninOptionFl unchanged; callers tell it from other failures by the code
                ' alone.
                If enErr = Com01Def.Com01Err.Inv Then
                    iRetCD = FKDef.eRtn.InvalidKey_15
                    Exit Try
                Else
                    PO_ErrMsg = "承認機能の判定に失敗しました"
                    Exit Try
                End If
            End If

            '------------------------------------
            '承認する／しない
            '------------------------------------
            dr = ds.Tables(0).Rows(0)
            ' Only the first row is used if several match. CType converts the stored value to
            ' Integer; a non-numeric or null value throws into the Catch and leaves -255.
            PO_SyouninOptionFl = CType(dr.Item("UNYO_VAL"), Integer)

            dr = Nothing

            iRetCD = FKDef.cRTN_OK

        Catch ex As Exception
            Dim r As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & r.GetMethod().ReflectedType.ToString & vbCrLf & r.GetMethod().Name
            Exit Try
        Finally
            ' Errors from disposal are swallowed so cleanup cannot replace the result already
            ' decided.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return (iRetCD)

    End Function

    ''' <summary>未承認伝票があるか確認する</summary>
    ''' <param name="PI_DenBnrCd">[In]伝票分類コード</param>
    ''' <param name="PO_ErrMsg">[Out]エラーメッセージ</param>
    ''' <returns>0=成功、0以外=失敗</returns>
    Public Function Seek_ApprovalFl(ByVal PI_DenBnrCd As String, ByRef PO_ErrMsg As String) As Integer

        Dim iRetCD As Integer = -255

        Dim enErr As Com01Def.Com01Err

        Dim strSQL As String        'SQL文
        Dim ds As DataSet = Nothing

        Dim strFrom As String = ""

        Try

            PO_ErrMsg = ""

            '===================================================
            '未承認伝票があるか確認するテーブルを決める
            '===================================================
            Select Case PI_DenBnrCd
                ' Each slip classification code selects the header table to search; the table name
                ' is spliced into the FROM clause.
                Case "C"
                    strFrom = "D01_MIT_HD"      '見積ヘッダ
                Case "4"
                    strFrom = "D06_JYU_HD"      '受注ヘッダ
                Case "5"
                    strFrom = "D11_URI_HD"      '売上ヘッダ
                Case "0"
                    strFrom = "D21_HTU_HD"      '発注ヘッダ
                Case "1"
                    strFrom = "D31_SIR_HD"      '仕入ヘッダ
                Case Else
                    ' An unknown code returns InvalidKey_15, the same code as finding no
                    ' unapproved slips, and sets no message.
                    iRetCD = FKDef.eRtn.InvalidKey_15
                    Exit Try
            End Select

            '===================================================
            '未承認伝票があるか確認する
            '===================================================
            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= "APPROVAL_FL "
            strSQL &= "FROM "
            strSQL &= strFrom & " "
            strSQL &= "WHERE "
            ' Headers whose APPROVAL_FL is neither the initial value nor approval-complete count
            ' as unapproved; the enum values are spliced as numbers.
            strSQL &= "APPROVAL_FL <> " & genmApprovalFl.Davinition & " AND "  '0:初期値（なし）
            strSQL &= "APPROVAL_FL <> " & genmApprovalFl.Syonin_Kan & " AND "  '4:承認完了
            strSQL &= " KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            '------------------------------------
            'メインSQL実行
            '------------------------------------
            'データセットオブジェクトの作成
            ds = New DataSet

            enErr = gcnnMain.ExecuteAdapter(strSQL, ds, "")

            ' Treating Inv as no rows, as GetUnyoInfo does, cRTN_OK means at least one unapproved
            ' header exists for the company, and InvalidKey_15 means none.
            If enErr <> Com01Def.Com01Err.Ok Then
                If enErr = Com01Def.Com01Err.Inv Then
                    iRetCD = FKDef.eRtn.InvalidKey_15
                    Exit Try
                Else
                    PO_ErrMsg = "未承認伝票の検索に失敗しました"
                    Exit Try
                End If
            End If

            ' The rows are never read; only whether any exist matters.
            iRetCD = FKDef.cRTN_OK

        Catch ex As Exception
            Dim r As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & r.GetMethod().ReflectedType.ToString & vbCrLf & r.GetMethod().Name
            Exit Try
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return (iRetCD)

    End Function

    ''' <summary>承認者設定がされているか確認する</summary>
    ''' <param name="PI_DenBnrCd">[In]伝票分類コード</param>
    ''' <param name="PO_ErrMsg">[Out]エラーメッセージ</param>
    ''' <returns>0=成功、0以外=失敗</returns>
    Public Function Seek_Approver(ByVal PI_DenBnrCd As String, ByRef PO_ErrMsg As String) As Integer

        Dim iRetCD As Integer = -255

        Dim enErr As Com01Def.Com01Err

        Dim strSQL As String        'SQL文
        Dim ds As DataSet = Nothing

        Dim strItem As String = ""

        Try

            PO_ErrMsg = ""

            '===================================================
            '承認者設定がされているか確認する項目を決める
            '===================================================
            Select Case PI_DenBnrCd
                ' Each code selects a column of M29_TANTO, which is spliced into both the select
                ' list and the WHERE clause.
                Case "C"        '見積ヘッダ
                    strItem = "MIT_END_APPROVER_MAIN"
                Case "4"        '受注ヘッダ
                    strItem = "JYU_END_APPROVER_MAIN"
                Case "5"        '売上ヘッダ
                    strItem = "URI_END_APPROVER_MAIN"
                Case "0"        '発注ヘッダ
                    strItem = "HTU_END_APPROVER_MAIN"
                Case "1"        '仕入ヘッダ
                    strItem = "SIR_END_APPROVER_MAIN"
                Case Else
                    iRetCD = FKDef.eRtn.InvalidKey_15
                    Exit Try
            End Select

            '===================================================
            '承認者設定がされているか確認する
            '===================================================
            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= strItem & " "
            strSQL &= "FROM "
            strSQL &= "M29_TANTO "
            strSQL &= "WHERE "
            ' A row counts only when the column is non-empty; a NULL also fails "<> ''" under SQL
            ' comparison rules, so it does not count either.
            strSQL &= strItem & " <> '' AND "
            strSQL &= " KAISYA_CD = '" & EscSql(gstrKaiCd) & "' "

            '------------------------------------
            'メインSQL実行
            '------------------------------------
            'データセットオブジェクトの作成
            ds = New DataSet

            enErr = gcnnMain.ExecuteAdapter(strSQL, ds, "")

            ' Same convention as Seek_ApprovalFl: OK when at least one staff row of the company
            ' has the column set; InvalidKey_15 when none exists or the code is unknown.
            If enErr <> Com01Def.Com01Err.Ok Then
                If enErr = Com01Def.Com01Err.Inv Then
                    iRetCD = FKDef.eRtn.InvalidKey_15
                    Exit Try
                Else
                    PO_ErrMsg = "承認者設定の判定に失敗しました"
                    Exit Try
                End If
            End If

            iRetCD = FKDef.cRTN_OK

        Catch ex As Exception
            Dim r As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & r.GetMethod().ReflectedType.ToString & vbCrLf & r.GetMethod().Name
            Exit Try
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return (iRetCD)

    End Function

    ''' <summary>SQL文字列リテラル用に単一引用符をエスケープする</summary>
    Private Function EscSql(ByVal PI_Val As String) As String
        ' Doubling each quote keeps the value inside its '...' literal: a'b becomes a''b. Values
        ' spliced unquoted, such as numbers and enum values, do not pass through here.
        Return Replace(PI_Val, "'", "''")
    End Function

End Module
