' Holds the sales slip form's delete path and the step that copies its header controls into the
' new slip record. SubDataDelete and SubDataDelete_IkkatuZei check billing and posting state,
' collect warnings into one Yes/No prompt, and on Yes fill m_BgKousin and start bgwKousin to do
' the deletion in the background. On any early exit or exception, each delete method's Finally
' block writes an error result into m_BgKousin and calls SubAfterKousinBtn instead.
' ReadHdControlsToStruct fills m_UriNew from the screen, the staff master and the approval state,
' returning 0 on success or -255 with PO_ErrMsg.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001


    '######################################################################
    '　機能：売上一括削除処理
    '
    '　備考：
    '
    '######################################################################
    Private Sub SubDataDelete()
        ' strMsg carries a blocking error into m_BgKousin.ErrMsg in Finally, while strMsg_Count
        ' collects non-blocking warnings that are prefixed to the confirmation prompt.
        Dim strMsg As String = ""
        Dim strMsg_Count As String = ""
        ' ctlFocused, nRow and nCol are never changed here, so the error result always carries no
        ' control and row and column -1.
        Dim ctlFocused As Control = Nothing
        Dim nRow As Integer = -1
        Dim nCol As Integer = -1
        ' bInvoked becomes True only after RunWorkerAsync returns; while it is False, Finally
        ' reports an error and releases the buttons, covering cancel, validation stops and
        ' exceptions alike.
        Dim bInvoked As Boolean = False

        Try
            '即伝関連フラグ初期化 ###0954
            m_nSokudenType = SalesInputForm.enmSokudenType.None
            m_nSokudenSyuKenType = SalesInputForm.enmSokudenSyuKenType.None

            m_bLetDoujiSir = False
            ' Leaves an array of length one, so the Length > 1 test further down is true only if
            ' the array grew after this reset.
            ReDim _simultaneousOrders(0)

            '同時仕入フラグ初期化

            Me.Enabled = False

            ' The log entry is written before any check, so a delete that is later blocked or
            ' cancelled is still logged.
            FK01.FK01_WriteOpeLog("削除", _
                                  "売上No: " & txtDenNo.Text & _
                                  ", 得意先コード: " & txtTokskCd.Text & _
                                  ", 伝票日付: " & txtDenYmd.Text.Trim)

            '更新指示を退避
            Me.m_UriOld.KousinSiji = CLS_D11_Uri.enmKouSiji.Del

            '納品書フラグが立っているかチェック  #0987
            If Me.m_UriOld.DEN_FL = 1 Then
                ' Issued delivery note only adds a warning; the user can still confirm the delete.
                strMsg_Count &= "納品書発行済みですので、通常は削除すべきではありません。" & vbNewLine & vbNewLine
            End If

            '請求確定処理の確認
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                ' Both dates go through Com06_99toDD and are compared as strings, so the ordering
                ' matches date order only when both come out in the same fixed-width layout.
                Dim sSeiq_Kakutei_YmdA As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim sSeiq_Kakutei_YmdB As String = Com06.Com06_99toDD(Me.txtSimeYmd.Text)
                Dim sMsgSeiq_Kakutei_Ymd As String = Com06.ToYMDFormat(Me.txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' A confirmed billing date on or after the slip's closing date blocks the delete:
                ' strMsg is set and Exit Sub sends it through Finally as an Err result rather than
                ' a prompt.
                If sSeiq_Kakutei_YmdA >= sSeiq_Kakutei_YmdB Then
                    strMsg &= (sMsgSeiq_Kakutei_Ymd & "の請求確定済みのため、登録できません。")
                    Exit Sub
                End If
            End If

            '請求締処理の確認                1999/12/09 仮対応
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                Dim sSeiq_Sim_YmdA As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim sSeiq_Sim_YmdB As String = Com06.Com06_99toDD(Me.m_UriOld.SIME_YMD)
                ' The warning text shows the slip's own closing date, not the customer's last
                ' closing date.
                Dim sMsgSeiq_Sim_Ymd As String = Com06.ToYMDFormat(sSeiq_Sim_YmdB, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' Select Case True with one real case acts as a single If; only a closing date on
                ' or after the slip's closing date adds a warning, and none of these branches
                ' block.
                Select Case True
                    Case (sSeiq_Sim_YmdA) >= (sSeiq_Sim_YmdB)
                        ' Same-day closings pick the text by SEIQ_FL and SEK_PRN_FL; when SEIQ_FL
                        ' is off and SEK_PRN_FL is non-zero, the text says the invoice is not yet
                        ' issued.
                        If sSeiq_Sim_YmdA = sSeiq_Sim_YmdB Then     '20130913 同一日のデータに対して更新や削除を行おうとした場合にもメッセージを出力する
                            If m_Seqsk.SEIQ_FL = 1 Then     '請求確定フラグONの場合
                                If m_Seqsk.SEK_PRN_FL = 0 Then
                                    strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                                Else
                                    strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済み、請求書発行済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine & vbNewLine
                                End If
                            Else
                                If m_Seqsk.SEK_PRN_FL = 0 Then
                                    strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                                Else
                                    strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済み、請求書未発行です。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                                End If
                            End If
                        Else
                            ' A later closing date ignores SEIQ_FL; only SEK_PRN_FL decides
                            ' whether reissuing the invoice is also asked for.
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                            Else
                                strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine & vbNewLine
                            End If
                        End If
                    Case Else
                        '処理なし
                End Select
            End If

            '転記済み伝票警告
            If Me.m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                strMsg_Count &= "転記済みのデータを削除しようとしています。" & vbNewLine
                ' The hint depends on the company-wide red/black posting setting: with it on, a
                ' reversing slip is issued; otherwise the user is told to remove the accounting
                ' data by hand.
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    strMsg_Count &= "（[はい]を選択した場合は削除前赤伝を発行します。）" & vbNewLine
                Else
                    strMsg_Count &= "（[はい]を選択した場合は会計データの削除もして下さい。）" & vbNewLine
                End If
                strMsg_Count &= vbNewLine
            End If
            ' Button2 makes No the default. Any answer other than Yes exits with strMsg still
            ' empty, so Finally records an Err result with a blank message.
            If MessageBox.Show(strMsg_Count & "この伝票を削除してもよろしいですか？", C_GAMEN_NAME, _
                                             MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                             MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            '同時仕入データ削除
            '  「売上入力時仕入作成」機能を実装している時のみ行う
            If FK01.gunyURI_USE_DOJISIR = FKDef.genmKyokaKbn.Ari AndAlso _
               FK01.FK01_Kengen_CanDelete(Me.m_nKyokaKbn_SirInp) Then

                ' Walks the details of m_UriNew; only lines with UriRelaySirMeiCnt above zero are
                ' queued as Delete for their MEI_SEQ.
                For ixUriMei As Integer = 0 To Me.m_UriNew.Bd.Count - 1
                    With Me.m_UriNew.Bd(ixUriMei)
                        If .UriRelaySirMeiCnt > 0 Then
                            ' A non-zero return stops the whole delete before the worker starts,
                            ' with strMsg passed on as the error text.
                            If AddToDoujiSirSijiArray_AsEditOrDelete_ByUriMeisai( _
                                        Me.m_UriNew.DATA_NO, _
                                        .MEI_SEQ, _
                                        SalesInputForm.enmDoujiSirType.Delete, _
                                        strMsg) <> 0 Then
                                Exit Sub
                            End If
                        End If
                    End With
                Next ixUriMei
            End If

            If Me._simultaneousOrders.Length > 1 Then
                ' Tells the later processing that linked purchase entries were queued.
                Me.m_bLetDoujiSir = True
            End If

            '------------------------------------------------------
            '共通棚の更新用パラメータ(m_BgKousin)設定  
            '------------------------------------------------------
            With Me.m_BgKousin
                ' Initialize clears earlier values before the task type and server maintenance
                ' time are set for the worker.
                .Initialize()
                .TaskType = SalesInputForm.bgKousinType.DataDelete
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)

                Me.m_BgKick_WithWait.Initialize()

                '共通棚のバックグラウンドプロセス呼び出し
                '（データ更新処理）
                bgwKousin.RunWorkerAsync()

                ' Past this point the worker owns the rest of the delete, so Finally skips the
                ' error result and does not release the buttons here.
                bInvoked = True
            End With

        Catch ex As Exception
            ' A StackTrace built here has this method as frame 0, so the message ends with this
            ' class and method name.
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & _
                     SF.GetMethod().ReflectedType.ToString & vbNewLine & _
                     SF.GetMethod().Name
        Finally
            If bInvoked = False Then
                '棚受け渡し情報の設定
                With Me.m_BgKousin
                    .Initialize()
                    .TaskType = SalesInputForm.bgKousinType.DataDelete
                    ' The result is marked Err even for a plain No answer; the difference is only
                    ' whether ErrMsg is empty.
                    .Result = bgKousinResult.Err
                    .ErrMsg = strMsg
                    .FocusRow = nRow
                    .FocusCol = nCol
                    .FocusCtl = ctlFocused
                End With
                '終了処理（各種ボタンのロック解除等）
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

    '######################################################################
    '　機能：売上一括削除処理（一括税計算用）
    '
    '　備考：
    '
    '######################################################################
    Private Sub SubDataDelete_IkkatuZei()
        ' Same flow as SubDataDelete with three differences: no operation log, no delivery-note
        ' warning, and no linked purchase queue. m_bLetDoujiSir therefore stays False after its
        ' reset.
        Dim strMsg As String = ""
        Dim strMsg_Count As String = ""
        Dim ctlFocused As Control = Nothing
        Dim nRow As Integer = -1
        Dim nCol As Integer = -1
        Dim bInvoked As Boolean = False

        Try
            '即伝関連フラグ初期化 ###0954
            m_nSokudenType = SalesInputForm.enmSokudenType.None
            m_nSokudenSyuKenType = SalesInputForm.enmSokudenSyuKenType.None

            m_bLetDoujiSir = False
            ReDim _simultaneousOrders(0)

            '同時仕入フラグ初期化

            Me.Enabled = False

            '更新指示を退避
            Me.m_UriOld.KousinSiji = CLS_D11_Uri.enmKouSiji.Del

            '請求確定処理の確認
            If Trim(m_Seqsk.SEIQ_KAKUTEI_YMD) <> "" Then
                Dim sSeiq_Kakutei_YmdA As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_KAKUTEI_YMD)
                Dim sSeiq_Kakutei_YmdB As String = Com06.Com06_99toDD(Me.txtSimeYmd.Text)
                Dim sMsgSeiq_Kakutei_Ymd As String = Com06.ToYMDFormat(Me.txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' Blocks the delete when the confirmed billing date is on or after the screen's
                ' closing date; the message reaches the user through Finally.
                If sSeiq_Kakutei_YmdA >= sSeiq_Kakutei_YmdB Then
                    strMsg &= sMsgSeiq_Kakutei_Ymd & "の請求確定済みのため、登録できません。"
                    Exit Sub
                End If
            End If

            '請求締処理の確認                1999/12/09 仮対応
            If Trim(m_Seqsk.SEIQ_SIM_YMD) <> "" Then
                Dim sSeiq_Sim_YmdA As String = Com06.Com06_99toDD(m_Seqsk.SEIQ_SIM_YMD)
                Dim sSeiq_Sim_YmdB As String = Com06.Com06_99toDD(Me.m_UriOld.SIME_YMD)
                Dim sMsgSeiq_Sim_Ymd As String = Com06.ToYMDFormat(sSeiq_Sim_YmdB, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                Select Case True
                    ' Adds only warnings. As in SubDataDelete, an equal date also checks SEIQ_FL
                    ' and SEK_PRN_FL to choose the text.
                    Case (sSeiq_Sim_YmdA) >= (sSeiq_Sim_YmdB)
                        If sSeiq_Sim_YmdA = sSeiq_Sim_YmdB Then     '20130913 同一日のデータに対して更新や削除を行おうとした場合にもメッセージを出力する
                            If m_Seqsk.SEIQ_FL = 1 Then     '請求確定フラグONの場合
                                If m_Seqsk.SEK_PRN_FL = 0 Then
                                    strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                                Else
                                    strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済み、請求書発行済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine & vbNewLine
                                End If
                            Else
                                If m_Seqsk.SEK_PRN_FL = 0 Then
                                    strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                                Else
                                    strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済み、請求書未発行です。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                                End If
                            End If
                        Else
                            If m_Seqsk.SEK_PRN_FL = 0 Then
                                strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理を行って下さい。）" & vbNewLine & vbNewLine
                            Else
                                strMsg_Count &= sMsgSeiq_Sim_Ymd & "の請求締切済みです。" & vbNewLine & "（[はい]を押下した場合は、再度" & sMsgSeiq_Sim_Ymd & "の請求締切処理及び請求書発行を行って下さい。）" & vbNewLine & vbNewLine
                            End If
                        End If
                    Case Else
                        '処理なし
                End Select
            End If

            '転記済み伝票警告
            If Me.m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                strMsg_Count &= "転記済みのデータを削除しようとしています。" & vbNewLine
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    strMsg_Count &= "（[はい]を選択した場合は削除前赤伝を発行します。）" & vbNewLine
                Else
                    strMsg_Count &= "（[はい]を選択した場合は会計データの削除もして下さい。）" & vbNewLine
                End If
                strMsg_Count &= vbNewLine
            End If
            ' No is the default button; declining leaves through Finally with an empty error text.
            If MessageBox.Show(strMsg_Count & "この伝票を削除してもよろしいですか？", C_GAMEN_NAME, _
                                             MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                             MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            '------------------------------------------------------
            '共通棚の更新用パラメータ(m_BgKousin)設定  
            '------------------------------------------------------
            With Me.m_BgKousin
                .Initialize()
                ' The task type tells the shared worker to run the batch-tax variant of the
                ' delete.
                .TaskType = SalesInputForm.bgKousinType.DataDelete_IkkatuZei
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)

                Me.m_BgKick_WithWait.Initialize()

                '共通棚のバックグラウンドプロセス呼び出し
                '（データ更新処理）
                bgwKousin.RunWorkerAsync()

                ' Marks the hand-off so the Err result and button release in Finally are skipped.
                bInvoked = True
            End With

        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & _
                     SF.GetMethod().ReflectedType.ToString & vbNewLine & _
                     SF.GetMethod().Name
        Finally
            If bInvoked = False Then
                '棚受け渡し情報の設定
                With Me.m_BgKousin
                    ' Reports the failure under the DataDelete_IkkatuZei task type so the shared
                    ' result handling can tell the two deletes apart.
                    .Initialize()
                    .TaskType = SalesInputForm.bgKousinType.DataDelete_IkkatuZei
                    .Result = bgKousinResult.Err
                    .ErrMsg = strMsg
                    .FocusRow = nRow
                    .FocusCol = nCol
                    .FocusCtl = ctlFocused
                End With
                '終了処理（各種ボタンのロック解除等）
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

    '######################################################################
    '　機能：画面にて操作し人が入力した情報を構造体にセットする
    '　備考：
    '
    '　引数：(I/ )PI_ = 
    '　　　：(I/O)PIO_= 
    '　　　：( /O)PO_ = 
    '######################################################################
    Private Function ReadHdControlsToStruct(ByRef PO_ErrMsg As String) As Integer
        ' THIS_PROCEDURE_NAME is not used in the shown body; the Catch takes the method name from
        ' the stack frame instead.
        Const THIS_PROCEDURE_NAME As String = "ReadHdControlsToStruct"
        ' Stays -255 unless every step succeeds and nRtn = 0 is reached; every Exit Try keeps the
        ' failure value.
        Dim nRtn As Integer = -255
        Dim nRet As Integer
        Dim nTanKengenKbn_NUM As Integer
        Dim dNetync_LMT As Decimal = 0
        Dim dNetync_LMT2 As Decimal = 0
        Dim sTanKengenKbn_STR As String = ""

        Try
            PO_ErrMsg = ""
            ' Fetches the staff member's authority number, the two amount limits and the authority
            ' string. A negative result leaves the error text to this call.
            nRet = Read_M29_TANTO(Me.txtTanCd.Text, _
                                  nTanKengenKbn_NUM, _
                                  dNetync_LMT, _
                                  dNetync_LMT2, _
                                  sTanKengenKbn_STR, PO_ErrMsg)
            If nRet < 0 Then
                Exit Try
            End If

            With Me.m_UriNew
                .KAISYA_CD = FK01.gstrKaiCd
                '2005/04/03 仮伝票の時にも時に決算期をセットするように修正
                nRet = FK01.FK01_CalcKessanYmd(Me.txtDenYmd.Text, .SETL_YMD)
                If nRet <> 0 Then
                    If nRet = -100 Then
                        PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & vbCrLf & _
                                    "売上日に入力することはできません。"
                    End If
                    Exit Try
                End If

                FK01.FK01_CalcMonSimYmd(Me.txtDenYmd.Text, .MON_SIMYMD)
                .DEN_YMD = Me.txtDenYmd.Text
                .HAIT_YMD = Me.txtHaitYmd.Text
                '【ＥＸＣＥＬ連携】-------------------- START --------------------
                If FK01.gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOff OrElse _
                   nTanKengenKbn_NUM = 1 And _
                   (Me.m_BdTotal.ZEIOFF >= dNetync_LMT And _
                    dNetync_LMT2 >= Me.m_BdTotal.ZEIOFF) OrElse _
                   sTanKengenKbn_STR = "" Then
                    ' Self-approval still honours a chosen Save while approval is on; with
                    ' approval off the flag is always EndApprove.
                    If FK01.gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn AndAlso Me.radApproval_Save.Checked Then
                        .APPROVAL_FL = FKDef.genmApprovalFl.Save
                    Else
                        .APPROVAL_FL = FKDef.genmApprovalFl.EndApprove
                    End If
                Else
                    ' If no approval radio button is checked, APPROVAL_FL keeps the value m_UriNew
                    ' already held.
                    Select Case True
                        Case Me.radApproval_Save.Checked
                            .APPROVAL_FL = FKDef.genmApprovalFl.Save
                        Case Me.radApproval_Request.Checked
                            .APPROVAL_FL = FKDef.genmApprovalFl.Request
                        Case Me.radApproval_Back.Checked
                            .APPROVAL_FL = FKDef.genmApprovalFl.Back
                        Case Me.radApproval_Approve.Checked
                            ' Approve keeps a first-stage approval as FirstApprove; otherwise it
                            ' records a final approval.
                            If Me.m_ApploverInfo.ApprovalFl = FKDef.genmApprovalFl.FirstApprove Then
                                .APPROVAL_FL = FKDef.genmApprovalFl.FirstApprove
                            Else
                                .APPROVAL_FL = FKDef.genmApprovalFl.EndApprove
                            End If
                    End Select
                End If

                '【ＥＸＣＥＬ連携】-------------------- E N D --------------------
                '【ＥＸＣＥＬ連携】-------------------- START --------------------
                If FK01.gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOff OrElse _
                   nTanKengenKbn_NUM = 1 And _
                   (Me.m_BdTotal.ZEIOFF >= dNetync_LMT And _
                    dNetync_LMT2 >= Me.m_BdTotal.ZEIOFF) OrElse _
                   sTanKengenKbn_STR = "" Then

                    If FK01.gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn AndAlso Me.radApproval_Save.Checked Then
                        .APPROVER_CD = ""
                    Else
                        ' In the self-approval case the entering staff member is recorded as
                        ' approver.
                        .APPROVER_CD = Me.txtTanCd.Text
                    End If
                Else
                    ' Relies on the approval flag values being ordered, so any stage from
                    ' FirstApprove upward counts as approved.
                    If Me.m_ApploverInfo.ApprovalFl >= FKDef.genmApprovalFl.FirstApprove Then
                        .APPROVER_CD = Me.m_ApploverInfo.ApproverCd
                    Else
                        '仮登録・申請時は空白
                        .APPROVER_CD = ""
                    End If
                End If
                '【ＥＸＣＥＬ連携】-------------------- E N D --------------------
                '【ＥＸＣＥＬ連携】-------------------- START --------------------
                '承認者区分未使用時も必要な項目の為設定　2014/04/04 collaboデータNo.5695
                '承認者区分使用の場合
                If FK01.gunyURI_APPROVAL_DENPYO = FKDef.genmSiyoKbn.SiyoOn Then
                    ' An existing approval keeps its own date; otherwise the date depends on
                    ' APPROVAL_FL, so this block must stay after the flag is set.
                    If Me.m_ApploverInfo.ApprovalFl >= FKDef.genmApprovalFl.FirstApprove Then
                        .APPROVAL_YMD = Me.m_ApploverInfo.ApproveYMD
                    Else
                        '2016.07.21 課題No.269 追加 start
                        '仮登録・申請時は空白
                        If .APPROVAL_FL = FKDef.genmApprovalFl.EndApprove Then
                            ' Only a final approval within the staff member's own limits gets the
                            ' server date; a flag forced to EndApprove by a checked Approve button
                            ' alone gets a blank date.
                            If nTanKengenKbn_NUM = 1 And _
                               (Me.m_BdTotal.ZEIOFF >= dNetync_LMT And _
                                dNetync_LMT2 >= Me.m_BdTotal.ZEIOFF) OrElse _
                               sTanKengenKbn_STR = "" Then
                                .APPROVAL_YMD = FK01.gcnnMain.GetSvrTime(True)
                            Else
                                .APPROVAL_YMD = ""
                            End If
                        Else
                            .APPROVAL_YMD = ""
                        End If
                        '2016.07.21 課題No.269 追加 end
                    End If
                Else
                    ' With approval off, the date is always blank, even though the flag above
                    ' became EndApprove.
                    .APPROVAL_YMD = ""
                End If
                '【ＥＸＣＥＬ連携】-------------------- E N D --------------------


                .TIKU_CD = Me.txtTikuCd.Text
                .SEQSK_CD = m_Seqsk.CD.Trim
                .TOKSK_CD = Me.txtTokskCd.Text
                .TOKSK_NM1 = Me.txtTokskNm1.Text
                .TOKSK_NM2 = Me.txtTokskNm2.Text
                .GOTANTOU = Me.txtGotantou.Text
                .GENKAKE_FL = Me.m_Target.GENKAKE_FL
                .TAX_PROC_FL = Me.m_Target.TAX_PROC_FL
                .JDATA_NO = Me.m_Target.JDATA_NO
                .JYU_NO = Me.OrderNoBox.Text
                .TOKSK_TNO = Me.txtTokskTno.Text
                .TAN_CD = Me.txtTanCd.Text
                .BUKA_CD = Me.m_Tanto.BUKA_CD
                .JIGYOU_CD = Me.m_Tanto.JIGYOU_CD
                .KENMEI = Me.txtKenmei.Text
                .NOUNYU_CD = Me.txtNounyuCd.Text
                .NOUNYU_NM1 = Me.txtNounyuNm1.Text
                .NOUNYU_NM2 = Me.txtNounyuNm2.Text
                .POST_NO = Me.txtPostNo.Text
                .ADR1 = Me.txtAdr1.Text
                .ADR2 = Me.txtAdr2.Text
                .ADR3 = Me.txtAdr3.Text
                .ADR4 = Me.txtAdr4.Text
                .TELNO = Me.txtTelNo.Text
                .FAXNO = Me.FaxBox.Text
                .NOUNYU_GOTANTOU = Me.txtNounyuGotantou.Text
                .BUSYO_CD = Me.txtBusyoCd.Text
                .BUSYO_NM = Me.txtBusyoNm.Text
                ' Stored in the form that SubDataDelete later passes through Com06_99toDD before
                ' its closing-date comparison.
                .SIME_YMD = Com06.Com06_DDto99(Me.txtSimeYmd.Text)
                If Me.PostedCheckBox.Checked Then
                    .KEIJO_FL = FKDef.genmKeijoFl.Sumi
                Else
                    .KEIJO_FL = FKDef.genmKeijoFl.Mi
                End If
                .TEKI_CD = Me.txtTekiCd.Text
                .TEKI_NM1 = Me.txtTekiNm1.Text
                .TEKI_NM2 = Me.txtTekiNm2.Text
                ' With no currency selected, SelectedIndex is -1 and the lookup throws; the Catch
                ' turns that into PO_ErrMsg and the call returns -255.
                .TUKA_CD = Me._currencyList(Me.CurrencyCombo.SelectedIndex).TUKA_CD
                .RATE = Me.txtRate.Value.Value
                .SHIP_VIA = Me.m_Target.SHIP_VIA
                ' The vessel title is kept only for foreign customers and cleared for all others.
                If Me.m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                    .VESSEL_NAME_TITLE = Me.cboVesselNameTitle.Text
                Else
                    .VESSEL_NAME_TITLE = ""
                End If

                .VESSEL_NAME = Me.m_Target.VESSEL_NAME
                .MEMO = Me.m_Target.MEMO
                ' Output flags are reset on every save, including edits, so an edited slip no
                ' longer triggers the delivery-note warning in SubDataDelete.
                .DEN_FL = 0
                .PACKLIST_FL = 0
                .INVOICE_FL = 0
                If Me.MobileShipmentCheck.Checked Then
                    .SYU_FL = 1
                Else
                    .SYU_FL = 0
                End If
                .SYU_LIST_FL = 0
                .INPMAN = FK01.gstrInpMan

                ' Tax type and rounding come from the customer master, not from the screen.
                .KNG_HSU_FL = Me.m_Toksk.KNG_HSU_FL                         '課税区分　０：非課税　１：内税処理　　２：外税処理　（得意先マスターより）
                .TAX_HSU_FL = Me.m_Toksk.TAX_HSU_FL                         '税計算方法（０：明細ごと・１：伝票計）
                .TIKU_NM = Me.ZoneNameLabel.Text
                .TOKSK_RM = Me.m_Toksk.RM
                .TAN_RM = Me.lblTanRm.Text
                .JIGYOU_RM = Me.lblJigyouRm.Text

                ' Only the add and edit modes set the key fields and update instruction; any other
                ' mode leaves them as they were in m_UriNew.
                Select Case Me.m_Mode
                    '新規モード登録時
                    Case SalesInputForm.MyMode.AddCancelToCustomer
                        .DATA_NO = 0
                        ' A non-numeric slip number makes CInt throw, which ends in the Catch with
                        ' -255.
                        .DEN_NO = CInt(Me.txtDenNo.Text)
                        .TENSO_FL = FKDef.genmTensoFl.Mi
                        .SEIQ_FL = 0
                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                        '修正モード登録時
                    Case SalesInputForm.MyMode.EditCancelToSlipSearch
                        .DATA_NO = Me.m_UriOld.DATA_NO                  'データＮＯ強制転記
                        .DEN_NO = Me.m_UriOld.DEN_NO                    '伝票Ｎｏ引き継ぎ
                        ' With automatic red/black posting, an already transferred slip is marked
                        ' as changed so the update is posted again; otherwise the old transfer
                        ' state carries over.
                        If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari AndAlso _
                           Me.m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                            .TENSO_FL = FKDef.genmTensoFl.Henko             '赤伝自動発行時 転記済みを変更扱い
                        Else
                            .TENSO_FL = Me.m_UriOld.TENSO_FL                '転送区分引き継ぎ
                        End If
                        .SEIQ_FL = 0
                        .KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                End Select
            End With

            nRtn = 0

        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            ' The message ends with this class and method name from the current stack frame; nRtn
            ' stays -255.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        SF.GetMethod().ReflectedType.ToString & vbNewLine & _
                        SF.GetMethod().Name
        End Try

        Return (nRtn)
    End Function

End Class
