' A partial class that saves or deletes one order slip (受発注伝票) inside a database transaction, plus
' the row-lock and header/body update helpers those two routines call. UpdateOneDenpyo and
' DeleteOneDenpyo follow the same sequence: check the slip date against the global input range,
' optionally begin a transaction, lock and update the linked estimate header when MDATA_NO is
' non-zero, lock the order header, then write or remove header, body and stock rows. Each lock
' helper selects CNTER with UPDLOCK and compares it with the counter the caller read earlier. Each
' update helper bumps CNTER, so a later lock check against the old value fails. Every routine
' reports failure through PO_ErrMsg and a non-zero return, and a transaction started here is
' rolled back in Finally unless it reached Commit.
Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' 受発注伝票更新処理（１伝票）
    ''' </summary>
    ''' <param name="PI_MntYmd">処理中年月日</param>
    ''' <returns>処理結果(0:OK, 0以外:Error)</returns>
    ''' <remarks></remarks>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypJyuHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Starts as -255, so every early Exit Try, and the Catch path, returns -255 unless a lock
        ' result was copied in just before leaving.
        UpdateOneDenpyo = -255
        Dim IntRet As Integer

        ' True only while this call owns an open transaction; Finally uses it to decide on
        ' rollback, so it must be cleared straight after Commit.
        Dim blnIsStartNewTransaction As Boolean = False

        Try

            PO_ErrMsg = ""

            ' The min and max globals are compared with DEN_YMD as strings, so both must use the
            ' same fixed-width digit layout for string order to match date order. A blank bound
            ' turns that side of the check off.
            If (Trim(gunyINP_MIN_YMD_JYUHTU) <> "") AndAlso (gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD) Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                Exit Try
            End If

            If (Trim(gunyINP_MAX_YMD_JYUHTU) <> "") AndAlso (PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU) Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                Exit Try
            End If

            ' When PI_CanCommit is False, no transaction is begun, committed or rolled back here,
            ' and the writes below join whatever transaction the caller has open.
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If

                blnIsStartNewTransaction = True
            End If

            'データNo.がある場合
            '意図は不明であるが排他制御をとっている
            If PI_HdStruct.MDATA_NO <> 0 Then
                ' Both this routine and DeleteOneDenpyo lock the estimate header before the order
                ' header, so the two always take locks in the same order. Passing CNTER_Mit as -1
                ' skips the counter comparison inside the lock.
                IntRet = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                ' Inv (row gone) and ReadErr (counter changed) are handed back to the caller as
                ' the return value. Any other lock failure falls to the next check and returns
                ' -255 with the helper's message.
                Select Case IntRet
                    Case Com01Def.Com01Err.Inv, Com01Def.Com01Err.ReadErr
                        UpdateOneDenpyo = IntRet
                        Exit Try
                End Select
                If IntRet <> Com01Def.Com01Err.Ok Then
                    Exit Try
                End If

                ' Marks the linked estimate header with the relay flag Ari and increments its
                ' CNTER, all within the same transaction as the order changes.
                IntRet = Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, FKDef.genmJyuRelayFl.Ari, PI_MntYmd, PO_ErrMsg)
                If IntRet <> Com01Def.Com01Err.Ok Then
                    Exit Try
                End If
            End If

            'WK_Lock_D06_JYU_HD
            IntRet = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The order header's CNTER is checked against PI_HdStruct.CNTER. If another session
            ' saved the slip after it was read, the stored counter differs and the result is
            ' ReadErr.
            Select Case IntRet
                Case Com01Def.Com01Err.Inv, Com01Def.Com01Err.ReadErr
                    UpdateOneDenpyo = IntRet
                    Exit Try
            End Select
            If IntRet <> Com01Def.Com01Err.Ok Then
                Exit Try
            End If

            'WK_UpdateHd
            IntRet = Update_D06_JYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' The header is written before any body row. A failure here leaves body, stock and log
            ' tables untouched and the transaction is rolled back.
            If IntRet <> Com01Def.Com01Err.Ok Then
                Exit Try
            End If

            'WK_UpdateBody
            For LM_IX As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Each body row is handled according to its KousinSiji. A row whose value is not
                ' Add, Upd or Del is skipped, and an empty Bd list leaves only the header update.
                Select Case PI_HdStruct.Bd(LM_IX).KousinSiji

                    Case enmKouSiji.Add

                        IntRet = Insert_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO,
                                                    PI_HdStruct.JYU_NO, PI_HdStruct.Bd(LM_IX),
                                                    PI_MntYmd, PO_ErrMsg)
                        If IntRet <> Com01Def.Com01Err.Ok Then
                            Exit Try
                        End If

                        ' Only a positive MMEI_SEQ_for_JyuSumiFlUpd triggers marking an estimate
                        ' body line as JyutyuZumi. The estimate number comes from the body row's
                        ' own MDATA_NO, not from the header's.
                        If PI_HdStruct.Bd(LM_IX).MMEI_SEQ_for_JyuSumiFlUpd > 0 Then
                            With PI_HdStruct.Bd(LM_IX)
                                IntRet = Update_D02_MIT_BD(PI_HdStruct.KAISYA_CD, .MDATA_NO, .MMEI_SEQ_for_JyuSumiFlUpd,
                                                    FKDef.genmJyuSumiFl.JyutyuZumi, PI_MntYmd, PO_ErrMsg)
                            End With

                            If IntRet <> Com01Def.Com01Err.Ok Then
                                Exit Try
                            End If
                        End If

                        ' The warehouse/item master row is ensured only when both codes are
                        ' non-blank after trimming. A Seek result of Ok leaves the master alone, a
                        ' result of 15 inserts the pair, and any other result ends the run with
                        ' -255.
                        If PI_HdStruct.Bd(LM_IX).SOUKO_CD.Trim() <> "" AndAlso PI_HdStruct.Bd(LM_IX).HIN_CD.Trim() <> "" Then
                            'WK_SeekM53SokoHin
                            IntRet = Seek_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(LM_IX).SOUKO_CD,
                                                        PI_HdStruct.Bd(LM_IX).HIN_CD, PO_ErrMsg)
                            Select Case IntRet
                                Case Com01Def.Com01Err.Ok

                                Case 15
                                    IntRet = Insert_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(LM_IX).SOUKO_CD,
                                                                  PI_HdStruct.Bd(LM_IX).HIN_CD, PI_MntYmd, PI_HdStruct.Bd(LM_IX).INPMAN,
                                                                  PO_ErrMsg)
                                    If IntRet <> Com01Def.Com01Err.Ok Then

                                        Exit Try
                                    End If

                                Case Else
                                    'IntRet保持であろう
                                    Exit Try
                            End Select
                        End If

                        'WK_UpdateBody_idx_Zaiko
                        For LM_Ix_Zaiko As Integer = 0 To PI_HdStruct.Bd(LM_IX).JyuZaikoLst.Count - 1
                            ' One D09 stock row is inserted per JyuZaikoLst entry, keyed by the
                            ' slip and the body row's JMEI_SEQ. An empty list inserts nothing.
                            IntRet = Insert_D09_JYU_ZAIKO(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO,
                                                                PI_HdStruct.JYU_NO, PI_HdStruct.Bd(LM_IX).JMEI_SEQ,
                                                                PI_HdStruct.Bd(LM_IX).JyuZaikoLst(LM_Ix_Zaiko),
                                                                PI_MntYmd, PO_ErrMsg)
                            If IntRet <> Com01Def.Com01Err.Ok Then
                                Exit Try
                            End If
                        Next
                    Case enmKouSiji.Upd
                        ' An updated body row goes through the same warehouse/item master handling
                        ' as an added one.
                        IntRet = Update_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO,
                                               PI_HdStruct.JYU_NO, PI_HdStruct.Bd(LM_IX),
                                               PI_MntYmd, PO_ErrMsg)
                        If IntRet <> Com01Def.Com01Err.Ok Then
                            Exit Try
                        End If

                        If PI_HdStruct.Bd(LM_IX).SOUKO_CD.Trim() <> "" AndAlso PI_HdStruct.Bd(LM_IX).HIN_CD.Trim() <> "" Then
                            IntRet = Seek_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(LM_IX).SOUKO_CD, PI_HdStruct.Bd(LM_IX).HIN_CD, PO_ErrMsg)
                            Select Case IntRet
                                Case Com01Def.Com01Err.Ok

                                Case 15
                                    IntRet = Insert_M53_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.Bd(LM_IX).SOUKO_CD, PI_HdStruct.Bd(LM_IX).HIN_CD, PI_MntYmd, PI_HdStruct.Bd(LM_IX).INPMAN, PO_ErrMsg)
                                    If IntRet <> Com01Def.Com01Err.Ok Then
                                        Exit Try
                                    End If
                                Case Else
                                    'IntRet保持であろう
                                    Exit Try
                            End Select

                        End If

                        ' The row's existing stock rows are deleted by JMEI_SEQ and then
                        ' re-inserted from JyuZaikoLst. This replaces the whole set, so entries
                        ' dropped from the list disappear.
                        IntRet = Delete_D09_JYU_ZAIKO(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO,
                                                        PO_ErrMsg, PI_HdStruct.Bd(LM_IX).JMEI_SEQ)
                        If IntRet <> Com01Def.Com01Err.Ok Then
                            Exit Try
                        End If

                        For LM_Ix_Zaiko As Integer = 0 To PI_HdStruct.Bd(LM_IX).JyuZaikoLst.Count - 1
                            IntRet = Insert_D09_JYU_ZAIKO(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO,
                                                                PI_HdStruct.JYU_NO, PI_HdStruct.Bd(LM_IX).JMEI_SEQ,
                                                                PI_HdStruct.Bd(LM_IX).JyuZaikoLst(LM_Ix_Zaiko),
                                                                PI_MntYmd, PO_ErrMsg)
                            If IntRet <> Com01Def.Com01Err.Ok Then
                                Exit Try
                            End If
                        Next

                    Case enmKouSiji.Del
                        ' A deleted body row also loses its stock rows for the same JMEI_SEQ.
                        IntRet = Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.Bd(LM_IX).JMEI_SEQ)
                        If IntRet <> Com01Def.Com01Err.Ok Then
                            Exit Try
                        End If

                        IntRet = Delete_D09_JYU_ZAIKO(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO,
                                                        PO_ErrMsg, PI_HdStruct.Bd(LM_IX).JMEI_SEQ)
                        If IntRet <> Com01Def.Com01Err.Ok Then
                            Exit Try
                        End If

                End Select

            Next

            '受注データヘッダー
            If gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '変更理由部
                '受発注履歴ヘッダー作成
                IntRet = Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                ' History is written only when gunyRIREKI_KBN is Yes, and only after all header
                ' and body writes, tagged with the Update log kind. A failure here rolls back the
                ' whole slip.
                If IntRet <> Com01Def.Com01Err.Ok Then Exit Try

                'ボディ全行を作成
                IntRet = Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                ' Logs every body row of the slip, not just the rows changed in this call.
                If IntRet <> Com01Def.Com01Err.Ok Then Exit Try

            End If

            If PI_CanCommit = True Then
                ' The Commit return value is not inspected. The flag is cleared so that Finally
                ' does not roll back a committed transaction.
                m_Com01.Commit()
                blnIsStartNewTransaction = False
            End If

            ' Zero is set only after every step, including any commit, has run.
            UpdateOneDenpyo = 0
        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message ends with its declaring
            ' type and name. The return value stays at -255.
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                        & stFrame.GetMethod().Name
        Finally
            ' Reached on every path. Any Exit Try or exception after BeginTrans leaves the flag
            ' True and triggers the rollback here.
            If PI_CanCommit Then
                If blnIsStartNewTransaction Then
                    'RollBack
                    m_Com01.RollBack()
                    blnIsStartNewTransaction = False
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' 受発注伝票自動削除処理（１伝票）
    ''' </summary>
    ''' <returns>処理結果(0:OK, 0以外:Error)</returns>
    ''' <remarks></remarks>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypJyuHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Defaults to -255 for every early exit, the same scheme as UpdateOneDenpyo.
        DeleteOneDenpyo = -255
        Dim IntRet As Integer
        ' Tracks ownership of the transaction begun below, for the rollback in Finally.
        Dim blnIsStartNewTransaction As Boolean = False

        Try

            PO_ErrMsg = ""

            ' This is the same date-range gate as the update path, so a slip whose date falls
            ' outside the input window cannot be deleted either.
            If (Trim(gunyINP_MIN_YMD_JYUHTU) <> "") AndAlso (gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD) Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                Exit Try
            End If

            If (Trim(gunyINP_MAX_YMD_JYUHTU) <> "") AndAlso (PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU) Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                Exit Try
            End If

            ' Without PI_CanCommit, the deletes run in the caller's transaction and are neither
            ' committed nor rolled back here.
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If

                blnIsStartNewTransaction = True
            End If

            'データNo.がある場合
            If PI_HdStruct.MDATA_NO <> 0 Then
                ' Locks the linked estimate header first, returning Inv or ReadErr unchanged,
                ' exactly as the update path does.
                IntRet = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                Select Case IntRet
                    Case Com01Def.Com01Err.Inv, Com01Def.Com01Err.ReadErr
                        DeleteOneDenpyo = IntRet
                        Exit Try
                End Select
                If IntRet <> Com01Def.Com01Err.Ok Then
                    Exit Try
                End If

                ' The relay flag stays Ari while other order slips still relay the same estimate.
                ' For example, OtherRelayCnt_as_MDATA_NO = 2 keeps it Ari, and 0 resets it to
                ' Nasi.
                Dim LM_NewJyuRelayFl = FKDef.genmJyuRelayFl.Nasi
                If PI_HdStruct.OtherRelayCnt_as_MDATA_NO > 0 Then
                    LM_NewJyuRelayFl = FKDef.genmJyuRelayFl.Ari
                End If

                ' Writing the flag also increments the estimate header's CNTER.
                IntRet = Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, LM_NewJyuRelayFl, PI_MntYmd, PO_ErrMsg)
                If IntRet <> Com01Def.Com01Err.Ok Then
                    Exit Try
                End If
            End If

            'Lock_D06_JYU_HD
            IntRet = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The order header lock and counter check run before any history or delete step.
            Select Case IntRet
                Case Com01Def.Com01Err.Inv, Com01Def.Com01Err.ReadErr
                    DeleteOneDenpyo = IntRet
                    Exit Try
            End Select
            If IntRet <> Com01Def.Com01Err.Ok Then
                Exit Try
            End If

            '受注データヘッダー
            If gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                '変更理由部
                '受発注履歴ヘッダー作成
                IntRet = Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                ' History is written before the deletes, the reverse of UpdateOneDenpyo. The log
                ' calls receive only the company code and data number, and at this point the slip
                ' rows still exist.
                If IntRet <> Com01Def.Com01Err.Ok Then Exit Try

                'WK_UpdateHd内で作成するボディ全行を先に作成
                IntRet = Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If IntRet <> Com01Def.Com01Err.Ok Then Exit Try

            End If

            'WK_DeleteHd
            IntRet = Delete_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            ' Removes the header first. Each later step stops the run on failure, and the rollback
            ' restores anything already deleted.
            If IntRet <> Com01Def.Com01Err.Ok Then
                Exit Try
            End If

            'WK_DeleteJBD
            IntRet = Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            ' Called without a JMEI_SEQ, so it targets every body row of the slip rather than one
            ' line.
            If IntRet <> Com01Def.Com01Err.Ok Then
                Exit Try
            End If

            'WK_DeleteSBD
            IntRet = Delete_D08_JYU_SYUKKA_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            ' Shipment rows of the slip are removed as well; the update path never touches them.
            If IntRet <> Com01Def.Com01Err.Ok Then
                Exit Try
            End If

            ' Clears every stock row of the slip, again without a JMEI_SEQ.
            IntRet = Delete_D09_JYU_ZAIKO(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            If IntRet <> Com01Def.Com01Err.Ok Then
                Exit Try
            End If

            ' Committed only after all four deletes succeed.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                blnIsStartNewTransaction = False
            End If

            ' Success is reported only when nothing above has exited early.
            DeleteOneDenpyo = 0
        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
            & stFrame.GetMethod().Name
        Finally
            ' Any unfinished transaction this call began is rolled back here.
            If PI_CanCommit Then
                If blnIsStartNewTransaction Then
                    'RollBack
                    m_Com01.RollBack()
                    blnIsStartNewTransaction = False
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' 受発注伝票更新処理のためのロック処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_MDataNo">見積データNO</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_OldCnter">排他制御カウンタ</param>
    ''' <returns>処理結果(-100:ReadErr, -150:Inv, -255:異常終了, 0:正常終了)</returns>
    ''' <remarks></remarks>
    Private Function Lock_D01_MIT_HD(ByVal PI_KaisyaCd As String,
                              ByVal PI_MDataNo As Integer,
                              ByRef PO_ErrMsg As String,
                              Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' Returns -255 on a lock timeout, an unexpected adapter result or an exception. Inv and
        ' ReadErr are returned explicitly.
        Lock_D01_MIT_HD = -255
        Dim udtRet As Com01Def.Com01Err
        Dim strSql As String
        Dim objDs As System.Data.DataSet = Nothing

        Try
            PO_ErrMsg = ""

            strSql = ""
            ' UPDLOCK takes an update lock on the selected row, so another session trying to lock
            ' or change the same estimate header waits or fails until this transaction ends.
            strSql = strSql & "SELECT CNTER FROM D01_MIT_HD WITH (UPDLOCK) "
            strSql = strSql & "WHERE "
            strSql = strSql & " MDATA_NO = " & PI_MDataNo & " AND "
            ' The company code is embedded as a literal with single quotes doubled. MDATA_NO is
            ' concatenated as a number.
            strSql = strSql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            objDs = New System.Data.DataSet

            ' The result code drives every branch below: LockErr, Ok, Inv or anything else.
            udtRet = m_Com01.ExecuteAdapter(strSql, objDs, "")
            ' A lock failure gets its own message but keeps the -255 return.
            If udtRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf _
                & "(見積データヘッダ" & ChrW(12288) & "データNo[" & PI_MDataNo & "])"
                Exit Try
            End If

            Select Case udtRet
                Case Com01Def.Com01Err.Ok
                    '排他チェック（他端末の更新、自端末の削除による）
                    If (PI_OldCnter <> -1) AndAlso (CType(objDs.Tables(0).Rows(0)("CNTER"), Integer) <> PI_OldCnter) Then
                        ' Reads Rows(0) on Ok, so an Ok result with no rows would raise and end in
                        ' the Catch. For example, if the caller read CNTER 5 and another session
                        ' has since saved the row as 6, this returns ReadErr.
                        Lock_D01_MIT_HD = Com01Def.Com01Err.ReadErr
                        PO_ErrMsg = "対象の見積データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf _
                        & "(見積データヘッダ" & ChrW(12288) & "データNo[" & PI_MDataNo & "])"
                        Exit Try
                    End If
                ' Inv is passed back unchanged so callers can tell a deleted estimate apart from
                ' other failures.
                Case Com01Def.Com01Err.Inv
                    Lock_D01_MIT_HD = Com01Def.Com01Err.Inv
                    PO_ErrMsg = "対象の見積データは他端末もしくは自端末により削除されています。" & vbCrLf _
                    & "(見積データヘッダ" & ChrW(12288) & "データNo[" & PI_MDataNo & "])"
                    Exit Try
                ' Any other result code gives a generic lock-failure message and -255.
                Case Else
                    PO_ErrMsg = "対象の見積データのロックに失敗しました。" & vbCrLf _
                    & "(見積データヘッダ" & ChrW(12288) & "データNo[" & PI_MDataNo & "])"
                    Exit Try
            End Select

            ' Reached only on Ok with a matching counter, or with the check skipped via -1.
            Lock_D01_MIT_HD = Com01Def.Com01Err.Ok

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
            & stFrame.GetMethod().Name
        Finally
            ' The DataSet is always released, and any error during disposal is swallowed so it
            ' cannot replace the result already set.
            Try
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try
    End Function

    ''' <summary>
    ''' 見積データヘッダー更新処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_MDataNo">見積データNo</param>
    ''' <param name="PI_JyuRelayFl">受発注リレーフラグ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>処理結果(-255:異常終了, 0:正常終了)</returns>
    ''' <remarks>継続作業時は使用不可</remarks>
    Public Function Update_D01_MIT_HD(ByVal PI_KaisyaCd As String,
                                        ByVal PI_MDataNo As Integer,
                                        ByVal PI_JyuRelayFl As FKDef.genmJyuRelayFl,
                                        ByVal PI_MntYmd As String,
                                        ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless exactly the UPDATE runs and changes at least one row.
        Update_D01_MIT_HD = -255
        Try
            PO_ErrMsg = ""

            Dim udtRet As Com01Def.Com01Err
            Dim strSql As String
            Dim LM_CNT_Upd As Integer

            strSql = ""
            'NO-UPD INPMAN CHG_YMD MNT_YMDについては事由パラメータにて更新
            strSql = strSql & "UPDATE D01_MIT_HD SET "
            ' The enum is written as its integer value.
            strSql = strSql & " JYU_RELAY_FL = " & CInt(PI_JyuRelayFl) & ", "
            strSql = strSql & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            ' MNT_YMD and CHG_YMD both receive PI_MntYmd, and INPMAN comes from the global
            ' gstrInpMan rather than from a parameter.
            strSql = strSql & " CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSql = strSql & " INPMAN = '" & Replace(gstrInpMan, "'", "''") & "', "
            ' Incrementing CNTER invalidates any counter other sessions read earlier, so their
            ' next Lock_D01_MIT_HD check returns ReadErr.
            strSql = strSql & " CNTER = (CNTER + 1) "
            strSql = strSql & "WHERE "
            strSql = strSql & " MDATA_NO = " & PI_MDataNo & " AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' LM_CNT_Upd receives the number of affected rows.
            udtRet = m_Com01.RunSql(strSql, LM_CNT_Upd)
            If udtRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                & "(見積データヘッダ" & ChrW(12288) & "データNo[" & PI_MDataNo & "])"
                Exit Try
            ElseIf udtRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "見積データヘッダの更新に失敗しました。" & vbCrLf _
                & "(見積データヘッダ" & ChrW(12288) & "データNo[" & PI_MDataNo & "])"
                Exit Try
            End If
            ' In a single-line If, the statements after the colon belong to the Then part, so Exit
            ' Try runs only when no row matched. A missing estimate header therefore returns -255
            ' with the "no data" message.
            If LM_CNT_Upd = 0 Then PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                & "(見積データヘッダ" & ChrW(12288) & "データNo[" & PI_MDataNo & "])" : Exit Try

            ' One or more rows updated counts as success.
            Update_D01_MIT_HD = 0
        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
            & stFrame.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 見積データボディー更新処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_MDataNo">見積データNo</param>
    ''' <param name="PI_MMeiSeq">明細SEQ</param>
    ''' <param name="PI_JyuSumiFl">受注済フラグ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>処理結果(-255:異常終了, 0:正常終了)</returns>
    ''' <remarks>継続作業時は使用不可</remarks>
    Public Function Update_D02_MIT_BD(ByVal PI_KaisyaCd As String,
                                      ByVal PI_MDataNo As Integer,
                                      ByVal PI_MMeiSeq As Integer,
                                      ByVal PI_JyuSumiFl As FKDef.genmJyuSumiFl,
                                      ByVal PI_MntYmd As String,
                                      ByRef PO_ErrMsg As String) As Integer
        ' Same -255 default and zero-row rule as Update_D01_MIT_HD.
        Update_D02_MIT_BD = -255
        Try
            PO_ErrMsg = ""

            Dim udtRet As Com01Def.Com01Err
            Dim strSql As String
            Dim LM_CNT_Upd As Integer

            strSql = ""
            'NO-UPD INPMAN CHG_YMD MNT_YMDについては事由パラメータにて更新
            strSql = strSql & "UPDATE D02_MIT_BD SET "
            ' Sets the received-order flag on one estimate body line, stamping the same dates,
            ' INPMAN and CNTER increment as the header update.
            strSql = strSql & " JYU_SUMI_FL = " & CInt(PI_JyuSumiFl) & ", "
            strSql = strSql & " MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSql = strSql & " CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', "
            strSql = strSql & " INPMAN = '" & Replace(gstrInpMan, "'", "''") & "', "
            strSql = strSql & " CNTER = (CNTER + 1) "
            strSql = strSql & "WHERE "
            strSql = strSql & " MDATA_NO = " & PI_MDataNo & " AND "
            ' The line is keyed by company, MDATA_NO and MMEI_SEQ together.
            strSql = strSql & " MMEI_SEQ = " & PI_MMeiSeq & " AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' The affected-row count feeds the zero-row check below.
            udtRet = m_Com01.RunSql(strSql, LM_CNT_Upd)
            If udtRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                & "(見積データボディ" & ChrW(12288) & "データNo[" & PI_MDataNo & "]" & ChrW(12288) _
                & "明細SEQ[" & PI_MMeiSeq & "])"
                Exit Try
            ElseIf udtRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "見積データボディの更新に失敗しました。" & vbCrLf _
                & "(見積データボディ" & ChrW(12288) & "データNo[" & PI_MDataNo & "]" & ChrW(12288) _
                & "明細SEQ[" & PI_MMeiSeq & "])"
                Exit Try
            End If
            ' Exit Try runs only when no line matched. The message carries both the data number
            ' and the line SEQ.
            If LM_CNT_Upd = 0 Then PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                & "(見積データボディ" & ChrW(12288) & "データNo[" & PI_MDataNo & "]" & ChrW(12288) _
                & "明細SEQ[" & PI_MMeiSeq & "])" : Exit Try

            Update_D02_MIT_BD = 0
        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
            & stFrame.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 受注データヘッダーのロック処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PI_OldCnter">排他制御カウンタ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>処理結果(-100:ReadErr, -150:Inv, -255:異常終了, 0:正常終了)</returns>
    ''' <remarks></remarks>
    Public Function Lock_D06_JYU_HD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String,
    Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' Same contract as Lock_D01_MIT_HD, but applied to the order header. It is Public, so
        ' other callers can take this lock inside their own transaction.
        Lock_D06_JYU_HD = -255
        Dim udtRet As Com01Def.Com01Err
        Dim strSql As String
        Dim objDs As System.Data.DataSet = Nothing

        Try
            PO_ErrMsg = ""

            strSql = ""
            ' The update lock is held for the rest of the caller's transaction, blocking
            ' concurrent saves or deletes of the same slip.
            strSql = strSql & "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            strSql = strSql & "WHERE "
            strSql = strSql & " JDATA_NO = " & PI_JDataNo & " AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            objDs = New System.Data.DataSet

            ' A LockErr result gets the "in use" message and returns -255.
            udtRet = m_Com01.ExecuteAdapter(strSql, objDs, "")
            If udtRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf _
                & "(受注データヘッダ" & ChrW(12288) & "データNo[" & PI_JDataNo & "])"
                Exit Try
            End If

            Select Case udtRet
                Case Com01Def.Com01Err.Ok
                    '排他チェック（他端末の更新、自端末の削除による）
                    If (PI_OldCnter <> -1) AndAlso (CType(objDs.Tables(0).Rows(0)("CNTER"), Integer) <> PI_OldCnter) Then
                        ' Counter mismatch: the slip was changed after PI_OldCnter was read, so
                        ' the caller must reload it before saving.
                        Lock_D06_JYU_HD = Com01Def.Com01Err.ReadErr
                        PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末により更新処理が行われています。" & vbCrLf _
                        & "(受注データヘッダ" & ChrW(12288) & "データNo[" & PI_JDataNo & "])"
                        Exit Try
                    End If
                ' Inv is returned unchanged and reported as a deleted slip.
                Case Com01Def.Com01Err.Inv
                    Lock_D06_JYU_HD = Com01Def.Com01Err.Inv
                    PO_ErrMsg = "対象の受注データは他端末もしくは自端末により削除されています。" & vbCrLf _
                    & "(受注データヘッダ" & ChrW(12288) & "データNo[" & PI_JDataNo & "])"
                    Exit Try
                ' Any other adapter result is a generic lock failure returning -255.
                Case Else
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf _
                    & "(受注データヘッダ" & ChrW(12288) & "データNo[" & PI_JDataNo & "])"
                    Exit Try
            End Select

            ' Success means the row is locked and, when a counter was supplied, unchanged.
            Lock_D06_JYU_HD = Com01Def.Com01Err.Ok

        Catch ex As Exception
            Dim stFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
            & stFrame.GetMethod().Name
        Finally
            ' Disposal errors are ignored so the lock result already set is kept.
            Try
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try
    End Function

End Class
