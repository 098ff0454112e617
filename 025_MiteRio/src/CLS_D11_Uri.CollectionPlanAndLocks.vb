' Builds and stores collection-schedule rows for a billing cutoff, and provides the locking,
' version-check and counter-bump helpers used around order, customer and sales records.
' InsertKaisyuYoteiDataToDB splits an amount into one or two scheduled collections according to a
' collection master record, then deletes and re-inserts the stored rows for that key, optionally
' inside its own transaction on m_Com01. The Lock_ methods select a row's CNTER (mostly WITH
' UPDLOCK, so the lock lasts only as long as the caller's open transaction) and compare it with a
' value the caller read earlier. The Update_ methods increment CNTER, so a later lock check made
' with a stale value fails with -100. Every method returns 0 on success and a negative code
' otherwise, with the reason in PO_ErrMsg.
Partial Public Class CLS_D11_Uri

    '2022.09.07 追加 Start -------------------------------------------------------------------------------------------------
    Public Function InsertKaisyuYoteiDataToDB(ByVal PI_KaisyaCd As String,
                                              ByVal PI_SeqskCd As String,
                                              ByVal PI_SimeYmd As String,
                                              ByVal PI_UriKin As Decimal,
                                              ByVal PI_KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu,
                                              ByVal PI_MntYmd As String,
                                              ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String,
                                              Optional ByVal PI_DataNo As Integer = 0,
                                              Optional ByVal PI_SeiqZan As Decimal = 0
                                              ) As Integer

        ' Stays -255 on every Exit Try path and on exceptions; only the final step after all
        ' inserts (and the commit, when owned) sets 0.
        InsertKaisyuYoteiDataToDB = -255

        Dim RtnCode As Integer
        ' Holds at most two rows: the optional second collection (Over or Ritu split) added first,
        ' then the first collection holding the remainder.
        Dim CS_Kaisyu As New List(Of typKaisyuYotei)                      '回収予定データ
        ' One record is reused for both rows, so the key fields set below carry over and only
        ' KAISYU_SYU_FL, KAISYU_KIN and KAISYU_YMD are overwritten per row.
        Dim CS_KaisyuNm As New typKaisyuYotei                 '回収データ
        Dim KaisyuKin As Decimal                              '回収金額
        Dim IsTranStart As Boolean = False                    'トランザクション中フラグ

        Try
            Const M_FUNCTION_NAME As String = "InsertKaisyuYoteiDataToDB" '関数名(ﾄﾚｰｽ用)

            PO_ErrMsg = ""

            CS_Kaisyu.Clear()
            ' Running remainder: starts at the full amount, is reduced by any second-row amount,
            ' and becomes the first row's amount.
            KaisyuKin = PI_UriKin

            Call CS_KaisyuNm.Initialize()
            CS_KaisyuNm.KAISYA_CD = PI_KaisyaCd
            CS_KaisyuNm.SEQSK_CD = PI_SeqskCd
            CS_KaisyuNm.DATA_NO = PI_DataNo
            ' Only the stored value is normalised with Com06_DDto99; the raw PI_SimeYmd is still
            ' what the date calculation and the delete receive.
            CS_KaisyuNm.SIME_YMD = Com06_DDto99(PI_SimeYmd)

            ' The same balance value is copied onto every row written.
            CS_KaisyuNm.SEIQ_ZAN = PI_SeiqZan

            ' Only Over and Ritu can add a second row; any other distribution flag falls through
            ' to a single first-collection row for the whole amount.
            Select Case PI_KaisyuMstRec.HAIBUN_HOU_FL
                Case FKDef.genmHaibunHouFl.Over
                    '** 回収金額<基準金額 の場合、２回目は対象外 **
                    If PI_UriKin > PI_KaisyuMstRec.KIJUN_KIN Then
                        CS_KaisyuNm.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_2
                        CS_KaisyuNm.KAISYU_KIN = PI_UriKin - PI_KaisyuMstRec.KIJUN_KIN
                        ' Date is computed from the closing date plus the second-collection month
                        ' offset and day; a nonzero result aborts before any transaction or
                        ' delete, so nothing is written.
                        RtnCode = FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_2,
                                                    PI_KaisyuMstRec.KAISYU_DAY_2, CS_KaisyuNm.KAISYU_YMD)
                        If RtnCode <> 0 Then
                            PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf
                            PO_ErrMsg &= "(請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "]　" &
                                                         "回収加算月[" & PI_KaisyuMstRec.KAISYU_MON_2 & "]　" &
                                                         "回収日[" & PI_KaisyuMstRec.KAISYU_DAY_2 & "])"
                            Exit Try
                        End If

                        ' The computed date is normalised to the storage form only after it has
                        ' been calculated from the raw closing date.
                        CS_KaisyuNm.KAISYU_YMD = Com06_DDto99(CS_KaisyuNm.KAISYU_YMD)

                        CS_Kaisyu.Add(CS_KaisyuNm)

                        '回収金額＝残高　－　回収金額１
                        KaisyuKin = KaisyuKin - CS_KaisyuNm.KAISYU_KIN

                    End If
                ' Percentage split: the second row gets HAIBUN_RITU percent of the amount, rounded
                ' to whole units with the Com07 UpDown mode, e.g. 10000 at 30 gives 3000 here and
                ' 7000 for the first row.
                Case FKDef.genmHaibunHouFl.Ritu
                    '**───────────────────────────────────────────────
                    '** 回収金額12（按分率が指定されている場合のみ）
                    '**───────────────────────────────────────────────
                    If PI_KaisyuMstRec.HAIBUN_RITU > 0 Then
                        CS_KaisyuNm.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_2
                        CS_KaisyuNm.KAISYU_KIN =
                            CDec(COM07_RoundDecimal(PI_UriKin * PI_KaisyuMstRec.HAIBUN_RITU / 100, 0, Com07.Com07_RoundKbn.UpDown, False))
                        RtnCode = FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_2,
                                                    PI_KaisyuMstRec.KAISYU_DAY_2, CS_KaisyuNm.KAISYU_YMD)
                        If RtnCode <> 0 Then
                            PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf
                            PO_ErrMsg &= "(請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "]　" &
                                                         "回収加算月[" & PI_KaisyuMstRec.KAISYU_MON_2 & "]　" &
                                                         "回収日[" & PI_KaisyuMstRec.KAISYU_DAY_2 & "])"
                            Exit Try
                        End If

                        CS_KaisyuNm.KAISYU_YMD = Com06_DDto99(CS_KaisyuNm.KAISYU_YMD)
                        CS_Kaisyu.Add(CS_KaisyuNm)


                        '回収金額＝残高　－　回収金額１
                        KaisyuKin = KaisyuKin - CS_KaisyuNm.KAISYU_KIN
                    End If
            End Select
            '**───────────────────────────────────────────────
            '** 回収金額１
            '**───────────────────────────────────────────────
            CS_KaisyuNm.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_1
            ' First row always exists and receives whatever the split branches left, which is the
            ' full amount when no second row was made.
            CS_KaisyuNm.KAISYU_KIN = KaisyuKin
            ' Uses the first-collection month offset and day, independent of the second row's
            ' settings.
            RtnCode = FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_1,
                                        PI_KaisyuMstRec.KAISYU_DAY_1, CS_KaisyuNm.KAISYU_YMD)
            If RtnCode <> 0 Then
                PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf
                PO_ErrMsg &= "(請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "]　" &
                                                  "回収加算月[" & PI_KaisyuMstRec.KAISYU_MON_1 & "]　" &
                                                  "回収日[" & PI_KaisyuMstRec.KAISYU_DAY_1 & "])"
                Exit Try
            End If

            CS_KaisyuNm.KAISYU_YMD = Com06_DDto99(CS_KaisyuNm.KAISYU_YMD)
            CS_Kaisyu.Add(CS_KaisyuNm)

            ' When PI_CanCommit is False, the caller owns the transaction and this method neither
            ' begins, commits nor rolls back.
            If PI_CanCommit Then
                '***** トランザクション開始 *****
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If

                ' Set only after BeginTrans succeeds, so Finally rolls back only a transaction
                ' this method actually opened.
                IsTranStart = True
            End If


            ' With no data number, all rows for company, bill-to and closing date are removed;
            ' otherwise only rows for that data number, so a rerun replaces rather than duplicates
            ' the schedule.
            If PI_DataNo = 0 Then
                RtnCode = Delete_R13_KAISYU_YOTEI(PI_KaisyaCd, PI_SeqskCd, PI_SimeYmd, PO_ErrMsg)
            Else
                RtnCode = Delete_R13_KAISYU_YOTEI(PI_KaisyaCd, PI_DataNo, PO_ErrMsg)
            End If
            If RtnCode <> 0 Then
                Exit Try
            End If
            ' Rows are inserted in list order, second collection before first; the first failing
            ' insert stops the loop and leaves the rest unwritten.
            For i As Integer = 0 To CS_Kaisyu.Count - 1
                RtnCode = Insert_R13_KAISYU_YOTEI(CS_Kaisyu(i), PI_MntYmd, PO_ErrMsg)
                If RtnCode <> 0 Then
                    Exit Try
                End If
            Next

            If PI_CanCommit Then
                'トランザクション終了
                m_Com01.Commit()
                ' Cleared after Commit so the Finally block does not roll back the committed work.
                IsTranStart = False
            End If

            InsertKaisyuYoteiDataToDB = 0

        Catch ex As Exception
            ' Message combines the exception text with the type and method name from the current
            ' stack frame; the return value stays -255.
            Dim MyST As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + MyST.GetMethod().ReflectedType.ToString() + vbCrLf + MyST.GetMethod().Name
        Finally
            ' Rolls back on every failure path after BeginTrans, whether reached by Exit Try or by
            ' an exception.
            If PI_CanCommit Then
                'トランザクション中の場合ロールバック
                If IsTranStart Then
                    m_Com01.RollBack()
                    IsTranStart = False
                End If
            End If
        End Try
    End Function
    '2022.09.07 追加 End ---------------------------------------------------------------------------------------------------

    Private Function Lock_D06_JYU_HD(ByVal PI_KaisyaCd As String,
                                     ByVal PI_JDataNo As Integer,
                                     ByRef PO_ErrMsg As String,
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Codes: 0 locked (and version matched), -100 CNTER mismatch, -150 record reported gone,
        ' -255 lock conflict, other failure or exception.
        Lock_D06_JYU_HD = -255

        Dim errdata As Com01Def.Com01Err
        Dim SQL_TXT As String
        Dim dsLock As DataSet = Nothing

        Try
            Const M_FUNCTION_NAME As String = "Lock_D06_JYU_HD" '関数名(ﾄﾚｰｽ用)

            PO_ErrMsg = ""

            '***** 排他ロック *****
            SQL_TXT = ""
            ' UPDLOCK keeps other writers off this order header until the caller's transaction
            ' ends; the selected CNTER is used only for the check below.
            SQL_TXT &= "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            SQL_TXT &= "WHERE "
            SQL_TXT &= " JDATA_NO = " & PI_JDataNo & " AND "
            ' Text values have single quotes doubled before being embedded; the data number is an
            ' Integer and is concatenated directly.
            SQL_TXT &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            dsLock = New DataSet
            errdata = m_Com01.ExecuteAdapter(SQL_TXT, dsLock, "")
            Select Case errdata
                Case Com01Def.Com01Err.Ok
                    ' The default -1 skips the version check, so the call only locks and confirms
                    ' the row exists.
                    If PI_OldCnter <> -1 Then
                        ' Example: the caller read CNTER 5 earlier; if another update has since
                        ' raised it to 6, the method returns -100 while still holding the lock.
                        If CInt(dsLock.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            Lock_D06_JYU_HD = -100
                            PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf
                            PO_ErrMsg &= "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                            Exit Try
                        End If
                    End If
                ' Inv is treated as the header having been deleted since it was read.
                Case Com01Def.Com01Err.Inv
                    Lock_D06_JYU_HD = -150
                    PO_ErrMsg = "対象の受注データは他端末もしくは自端末により削除されています。" & vbCrLf
                    PO_ErrMsg &= "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                ' Lock contention leaves the code at -255; only the message distinguishes it from
                ' a general failure.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf
                    PO_ErrMsg &= "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf
                    PO_ErrMsg &= "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
            End Select

            Lock_D06_JYU_HD = 0

        Catch ex As Exception
            Dim MyST As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + MyST.GetMethod().ReflectedType.ToString() + vbCrLf + MyST.GetMethod().Name
        Finally
            ' Disposal errors are swallowed so they cannot replace the result or message already
            ' set.
            Try
                If Not dsLock Is Nothing Then
                    dsLock.Dispose()
                    dsLock = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    Public Function Lock_M32_TOKSK(ByVal PI_KaisyaCd As String,
                                   ByVal PI_TokskCd As String,
                                   ByVal PI_NeedLock As Boolean,
                                   ByRef PO_ErrMsg As String,
                                   Optional ByVal PI_OldCnter As Integer = -1,
                                   Optional ByVal PI_DenSimeYmd As String = "") As Integer

        ' Codes: 0 ok, -100 CNTER mismatch, -150 record gone, -200 billing already confirmed for
        ' the slip's closing date, -255 lock conflict or other failure.
        Lock_M32_TOKSK = -255

        Dim errdata As Com01Def.Com01Err
        Dim SQL_TXT As String
        Dim dsLock As DataSet = Nothing

        Try
            Const M_FUNCTION_NAME As String = "Lock_M32_TOKSK" '関数名(ﾄﾚｰｽ用)

            PO_ErrMsg = ""

            '***** 排他ロック *****
            SQL_TXT = ""
            ' Without PI_NeedLock the same row is read with no update lock, but the version and
            ' billing-confirmation checks below still run.
            If PI_NeedLock Then
                SQL_TXT &= "SELECT CNTER, TOKSK_RM, SIME_TYPE, SEIQ_KAKUTEI_YMD FROM M32_TOKSK WITH (UPDLOCK) "
            Else
                SQL_TXT &= "SELECT CNTER, TOKSK_RM, SIME_TYPE, SEIQ_KAKUTEI_YMD FROM M32_TOKSK "
            End If
            SQL_TXT &= "WHERE "
            SQL_TXT &= " TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            SQL_TXT &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            dsLock = New DataSet
            errdata = m_Com01.ExecuteAdapter(SQL_TXT, dsLock, "")
            Select Case errdata
                Case Com01Def.Com01Err.Ok
                    If PI_OldCnter <> -1 Then
                        If CInt(dsLock.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            Lock_M32_TOKSK = -100
                            PO_ErrMsg = "対象の得意先マスタに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf
                            PO_ErrMsg &= "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                            Exit Try
                        End If
                    End If

                    '更新時：請求締日以前で既に請求確定済みの場合は操作不能
                    If PI_DenSimeYmd <> "" Then
                        ' Customers whose SIME_TYPE is 2 are exempt from the confirmation check.
                        If Not CInt(dsLock.Tables(0).Rows(0)("SIME_TYPE")) = 2 Then
                            Dim strSeiqKakuteiYmd As String = Com06_99toDD(CStr(dsLock.Tables(0).Rows(0)("SEIQ_KAKUTEI_YMD")).Trim)
                            Dim strDenSimeYmd As String = Com06_99toDD(PI_DenSimeYmd)
                            ' Both dates are converted with Com06_99toDD and compared as strings:
                            ' a blank confirmed date or one earlier than the slip's closing date
                            ' passes, while an equal or later one returns -200.
                            If Not (strSeiqKakuteiYmd = "" OrElse strSeiqKakuteiYmd < strDenSimeYmd) Then
                                Lock_M32_TOKSK = -200
                                ' The message names the customer by TOKSK_RM with its code and
                                ' shows both dates via Com06_DayFmt.
                                PO_ErrMsg = CStr(dsLock.Tables(0).Rows(0)("TOKSK_RM")).Trim & " [" & PI_TokskCd & "]　は " _
                                                    & Com06_DayFmt(strSeiqKakuteiYmd) & " で請求確定済みです。" & vbCrLf _
                                                    & "請求締切日が " & Com06_DayFmt(strDenSimeYmd) _
                                                    & " の伝票は登録できません"
                                Exit Try
                            End If
                        End If
                    End If
                Case Com01Def.Com01Err.Inv
                    Lock_M32_TOKSK = -150
                    PO_ErrMsg = "対象の得意先マスタは他端末もしくは自端末により削除されています。" & vbCrLf
                    PO_ErrMsg &= "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf
                    PO_ErrMsg &= "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "対象の得意先マスタのロックに失敗しました。" & vbCrLf
                    PO_ErrMsg &= "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                    Exit Try
            End Select

            Lock_M32_TOKSK = 0

        Catch ex As Exception
            Dim MyST As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + MyST.GetMethod().ReflectedType.ToString() + vbCrLf + MyST.GetMethod().Name
        Finally
            Try
                If Not dsLock Is Nothing Then
                    dsLock.Dispose()
                    dsLock = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Same lock and version-check sequence as the order-header lock, applied to the sales header
    ''' keyed by DATA_NO, with the same return codes.
    ''' </summary>
    Public Function Lock_D11_URI_HD(ByVal PI_KaisyaCd As String,
                                    ByVal PI_DataNo As Integer,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Lock_D11_URI_HD = -255

        Dim errdata As Com01Def.Com01Err
        Dim SQL_TXT As String
        Dim dsLock As DataSet = Nothing

        Try
            Const M_FUNCTION_NAME As String = "Lock_D11_URI_HD" '関数名(ﾄﾚｰｽ用)

            PO_ErrMsg = ""

            '***** 排他ロック *****
            SQL_TXT = ""
            ' UPDLOCK holds until the caller's transaction ends, so this must be called after
            ' BeginTrans for the lock to protect the later update.
            SQL_TXT &= "SELECT CNTER FROM D11_URI_HD WITH (UPDLOCK) "
            SQL_TXT &= "WHERE "
            SQL_TXT &= " DATA_NO = " & PI_DataNo & " AND "
            SQL_TXT &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            dsLock = New DataSet
            errdata = m_Com01.ExecuteAdapter(SQL_TXT, dsLock, "")
            Select Case errdata
                Case Com01Def.Com01Err.Ok
                    ' The default -1 skips the CNTER comparison and only locks the header.
                    If PI_OldCnter <> -1 Then
                        If CInt(dsLock.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            Lock_D11_URI_HD = -100
                            PO_ErrMsg = "対象の売上データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf
                            PO_ErrMsg &= "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                            Exit Try
                        End If
                    End If
                Case Com01Def.Com01Err.Inv
                    Lock_D11_URI_HD = -150
                    PO_ErrMsg = "対象の売上データは他端末もしくは自端末により削除されています。" & vbCrLf
                    PO_ErrMsg &= "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf
                    PO_ErrMsg &= "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "対象の売上データのロックに失敗しました。" & vbCrLf
                    PO_ErrMsg &= "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Try
            End Select

            Lock_D11_URI_HD = 0

        Catch ex As Exception
            Dim MyST As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + MyST.GetMethod().ReflectedType.ToString() + vbCrLf + MyST.GetMethod().Name
        Finally
            Try
                If Not dsLock Is Nothing Then
                    dsLock.Dispose()
                    dsLock = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Returns through ByRef parameters the highest shipment number and the number of shipment
    ''' history rows for one order line.
    ''' </summary>
    Private Function GetSyukkaNoMax(ByVal PI_KaisyaCd As String,
                                    ByVal PI_JDataNo As Integer,
                                    ByVal PI_JMeiSeq As Integer,
                                    ByRef PO_SyukkaNoMax As Integer,
                                    ByRef PO_SyukkaCnt As Integer,
                                    ByRef PO_ErrMsg As String) As Integer

        GetSyukkaNoMax = -255

        Dim errdata As Com01Def.Com01Err
        Dim SQL_TXT As String
        Dim dsJSR As DataSet = Nothing

        Try
            Const M_FUNCTION_NAME As String = "GetSyukkaNoMax" '関数名(ﾄﾚｰｽ用)

            ' Outputs are preset to 0 so the Inv path and any failure leave them at zero.
            PO_SyukkaNoMax = 0
            PO_SyukkaCnt = 0
            PO_ErrMsg = ""

            '***** 受注出荷履歴読み込み *****
            SQL_TXT = ""
            SQL_TXT &= "SELECT "
            ' The aggregate query yields one row even with no history; ISNULL turns the missing
            ' MAX into 0, e.g. existing numbers 1, 2 and 5 give max 5 and count 3.
            SQL_TXT &= " ISNULL(MAX(JSR.SYUKKA_NO), 0) AS SYUKKA_NO_MAX, "
            SQL_TXT &= " ISNULL(COUNT(JSR.SYUKKA_NO), 0) AS SYUKKA_CNT "
            SQL_TXT &= "FROM "
            SQL_TXT &= " D08_JYU_SYUKKA AS JSR "
            SQL_TXT &= "WHERE "
            SQL_TXT &= " JSR.JDATA_NO = " & PI_JDataNo & " AND"
            SQL_TXT &= " JSR.JMEI_SEQ = " & PI_JMeiSeq & " AND"
            SQL_TXT &= " JSR.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            dsJSR = New DataSet
            ' Runs on FK01.gcnnMain rather than the m_Com01 object the other methods use.
            errdata = FK01.gcnnMain.ExecuteAdapter(SQL_TXT, dsJSR, "")
            If errdata <> Com01Def.Com01Err.Ok Then
                ' Inv is treated as success with both outputs left at 0.
                If errdata = Com01Def.Com01Err.Inv Then
                    GetSyukkaNoMax = 0
                    Exit Try
                End If
                PO_ErrMsg = "受注出荷履歴の読み込みに失敗しました。"
                Exit Try
            End If

            ' Reads the single aggregate row directly, relying on the aggregate always returning
            ' one row.
            With dsJSR.Tables(0).Rows(0)
                PO_SyukkaNoMax = CInt(.Item("SYUKKA_NO_MAX"))
                PO_SyukkaCnt = CInt(.Item("SYUKKA_CNT"))
            End With

            GetSyukkaNoMax = 0

        Catch ex As Exception
            Dim MyST As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + MyST.GetMethod().ReflectedType.ToString() + vbCrLf + MyST.GetMethod().Name
        Finally
            Try
                If Not dsJSR Is Nothing Then
                    dsJSR.Dispose()
                    dsJSR = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    Public Function Update_D06_JYU_HD(ByVal PI_KaisyaCd As String,
                                       ByVal PI_JDataNo As Integer,
                                       ByRef PO_ErrMsg As String) As Integer

        ' Only increments CNTER, so anyone still holding the previous value fails the
        ' Lock_D06_JYU_HD check with -100.
        Update_D06_JYU_HD = -255

        Try
            Const M_FUNCTION_NAME As String = "Update_D06_JYU_HD" '関数名(ﾄﾚｰｽ用)

            PO_ErrMsg = ""

            Dim errdata As Com01Def.Com01Err
            Dim SQL_TXT As String = ""
            Dim Rtn As Integer

            '***** 受注データヘッダの更新 *****
            SQL_TXT = ""
            SQL_TXT &= "UPDATE D06_JYU_HD SET "
            SQL_TXT &= " CNTER = (CNTER + 1) "
            SQL_TXT &= "WHERE "
            SQL_TXT &= " JDATA_NO = " & PI_JDataNo & " AND "
            SQL_TXT &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' Rtn receives the affected row count used below.
            errdata = m_Com01.RunSql(SQL_TXT, Rtn)
            Select Case errdata
                Case Com01Def.Com01Err.Ok
                    ' Zero rows affected means the header no longer exists; this is reported as
                    ' failure with -255.
                    If Rtn = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf
                        PO_ErrMsg &= "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                        Exit Try
                    End If
                ' Lock contention and other failures both return -255, differing only in message.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf
                    PO_ErrMsg &= "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf
                    PO_ErrMsg &= "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try
            End Select

            Update_D06_JYU_HD = 0

        Catch ex As Exception
            Dim MyST As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + MyST.GetMethod().ReflectedType.ToString() + vbCrLf + MyST.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Sets one order line's shipment flag, stamps maintenance and change dates and the input
    ''' operator, and bumps its CNTER.
    ''' </summary>
    Public Function Update_D07_JYU_BD(ByVal PI_KaisyaCd As String,
                                      ByVal PI_JDataNo As Integer,
                                      ByVal PI_JMeiSeq As Integer,
                                      ByVal PI_SyukkaFl As FKDef.genmSyukkaFl,
                                      ByVal PI_MntYmd As String,
                                      ByRef PO_ErrMsg As String) As Integer

        Update_D07_JYU_BD = -255

        Try
            Const M_FUNCTION_NAME As String = "Update_D07_JYU_BD" '関数名(ﾄﾚｰｽ用)

            PO_ErrMsg = ""

            Dim errdata As Com01Def.Com01Err
            Dim SQL_TXT As String = ""
            Dim Rtn As Integer

            '***** 受注データボディの更新 *****
            SQL_TXT = ""
            SQL_TXT &= "UPDATE D07_JYU_BD SET "
            ' The enum is concatenated as its numeric value into the SQL.
            SQL_TXT &= " SYUKKA_FL = " & PI_SyukkaFl & ", "
            SQL_TXT &= " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            ' MNT_YMD and CHG_YMD both receive PI_MntYmd.
            SQL_TXT &= " CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            ' The operator recorded comes from FK01.gstrInpMan, not from a parameter.
            SQL_TXT &= " INPMAN = '" & Replace(FK01.gstrInpMan, "'", "''") & "', "
            SQL_TXT &= " CNTER = (CNTER + 1) "
            SQL_TXT &= "WHERE "
            SQL_TXT &= " JDATA_NO = " & PI_JDataNo & " AND "
            SQL_TXT &= " JMEI_SEQ = " & PI_JMeiSeq & " AND "
            SQL_TXT &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            errdata = m_Com01.RunSql(SQL_TXT, Rtn)
            Select Case errdata
                Case Com01Def.Com01Err.Ok
                    ' No matching row for this data number and line sequence is reported as
                    ' failure with -255.
                    If Rtn = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf
                        PO_ErrMsg &= "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                        Exit Try
                    End If
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf
                    PO_ErrMsg &= "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf
                    PO_ErrMsg &= "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                    Exit Try
            End Select

            Update_D07_JYU_BD = 0

        Catch ex As Exception
            Dim MyST As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + MyST.GetMethod().ReflectedType.ToString() + vbCrLf + MyST.GetMethod().Name
        End Try
    End Function

End Class
