' Handles the header-area events of the sales entry screen: looking up a slip number in edit or
' delete mode, an order number in add mode and a customer code, plus the tax-process combo, the
' approval radio buttons and the date fields. Each lookup fills the visible header boxes and
' copies the record's keys and flags into the shared m_Target. Customer lookups also fill m_Toksk,
' which the date handlers later read. Validating handlers act only when the box's Modified flag is
' set and clear it afterwards. The Enter-key handlers call those Validating handlers directly
' before deciding whether to open a picker, call EnterAddMode or move focus.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Caption for every message box raised by these handlers.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "売上入力"
    ''' <summary>
    ''' Program id and executable passed to KickMstExe_NoWait when the customer master screen is
    ''' opened from the customer code box by double-click or F3.
    ''' </summary>
    Private Const C_TOKMST_PGID As String = "M32"
    Private Const C_TOKMST_EXENAME As String = "FkHb_M32.exe"

    ''' <summary>
    ''' In edit or delete mode, resolves the typed slip number by querying m_clsUri with that number
    ''' as both ends of the range. It then fills the order, customer and tax fields and copies the
    ''' header's keys and flags into m_Target. In any other mode the text is only trimmed.
    ''' </summary>
    Private Sub txtDenNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDenNo.Validating
        Dim sMsg As String = ""
        Dim nRet As Integer
        Dim lstUriHd As New List(Of CLS_D11_Uri.gtypUriHd)

        ' Only an edited box is looked up; the flag is cleared at the end so leaving the box again
        ' without changes does not query again.
        If txtDenNo.Modified Then
            Select Case m_Mode
                Case MyMode.EditingSlip, MyMode.DeletingSlip
                    If txtDenNo.Text <> "" Then
                        With m_clsUri.m_Joken
                            .Initialize()
                            .DenNo_Fr = txtDenNo.Text
                            .DenNo_To = txtDenNo.Text
                            ' Newest first, so index 0, the default choice below, is the most
                            ' recent header carrying this number.
                            .OrderBy = "UH.DEN_YMD DESC, UH.DATA_NO DESC"
                        End With
                        nRet = m_clsUri.GetDenpyoLst(lstUriHd, sMsg, True)
                        ' Any nonzero result clears the header and m_Target; result 15 clears
                        ' silently, every other code also shows sMsg.
                        If nRet = 0 Then
                            Dim nIdx As Integer = 0
                            ' With exactly one match nIdx stays 0; with several,
                            ' ShowSansyoForDenNo receives the list and nIdx so the user can pick
                            ' among them.
                            If lstUriHd.Count > 1 Then
                                ShowSansyoForDenNo(lstUriHd, nIdx)
                            End If
                            With lstUriHd(nIdx)
                                txtDenNo.Text = CStr(.DEN_NO)
                                OrderNoBox.Text = .JYU_NO
                                ' Clearing Modified on the order and customer boxes keeps their
                                ' own Validating handlers from repeating lookups on values that
                                ' came from the slip.
                                OrderNoBox.Modified = False
                                txtTokskCd.Text = .TOKSK_CD
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .TOKSK_NM1
                                txtTokskNm2.Text = .TOKSK_NM2
                                SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                            End With
                            With m_Target
                                .DATA_NO = lstUriHd(nIdx).DATA_NO
                                .JDATA_NO = lstUriHd(nIdx).JDATA_NO
                                .GENKAKE_FL = lstUriHd(nIdx).GENKAKE_FL
                                .TAX_PROC_FL = lstUriHd(nIdx).TAX_PROC_FL
                                .MEMO = lstUriHd(nIdx).MEMO
                                .SHIP_VIA = lstUriHd(nIdx).SHIP_VIA
                                .VESSEL_NAME = lstUriHd(nIdx).VESSEL_NAME
                            End With
                        Else
                            txtDenNo.Text = ""
                            OrderNoBox.Text = ""
                            OrderNoBox.Modified = False
                            txtTokskCd.Text = ""
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = ""
                            txtTokskNm2.Text = ""
                            ' Cleared paths reset the tax combo to SeiqSoto, the same default the
                            ' order and customer handlers use.
                            SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto)
                            m_Target.Initialize()
                            If nRet <> 15 Then
                                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    Else
                        ' A blank slip number resets the same fields as a failed lookup, but
                        ' without a query or message.
                        txtDenNo.Text = ""
                        OrderNoBox.Text = ""
                        OrderNoBox.Modified = False
                        txtTokskCd.Text = ""
                        txtTokskCd.Modified = False
                        txtTokskNm1.Text = ""
                        txtTokskNm2.Text = ""
                        SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto)
                        m_Target.Initialize()
                    End If
                Case Else
                    With txtDenNo
                        .Text = .Text.Trim()
                    End With
            End Select
            ' Reset for every mode, including the trim-only branch.
            txtDenNo.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Space or F4 on an editable order box opens the order picker and fills the header from the
    ''' first order returned. It locks the customer code, which now comes from the order, and enters
    ''' add mode. Enter in add mode validates the typed number and opens the picker if an order is
    ''' required but still blank. It enters add mode once an order number is present; otherwise
    ''' Enter moves focus.
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OrderNoBox.KeyDown
        Dim lstJyu As New List(Of FK03Jyu.gtypFK03Jyu)

        Select Case e.KeyCode
            Case Keys.Space, Keys.F4
                If Not OrderNoBox.ReadOnly Then
                    e.Handled = True
                    ' The permission argument is true only when both checks on m_nKyokaKbn_JyuDsp
                    ' pass; VB's And on Booleans evaluates both calls. The approval-state argument
                    ' here is a fixed value, while the Enter path passes Any.
                    Dim nRet As Integer = FK03Jyu.ShowSansyo(Me, lstJyu, FK03Jyu.genmFK03InitialCond_SyukkaFl.Mi, False, FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp), FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse, CType(144, FK03Jyu.genmFK03JyuApprovalStateBit))
                    ' Called after the picker closes whether or not an order was chosen.
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    If nRet = 0 Then
                        ' Only the first returned order is used; a zero result is taken to mean
                        ' the list has at least one entry.
                        With lstJyu(0)
                            OrderNoBox.Text = .JYU_NO
                            OrderNoBox.Modified = False
                            txtTokskCd.Text = .TOKSK_CD
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = .TOKSK_NM1
                            txtTokskNm2.Text = .TOKSK_NM2
                            txtTanCd.Text = .TAN_CD
                            SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                        End With
                        With m_Target
                            .JDATA_NO = lstJyu(0).JDATA_NO
                            .GENKAKE_FL = lstJyu(0).GENKAKE_FL
                            .TAX_PROC_FL = lstJyu(0).TAX_PROC_FL
                        End With
                        ' txtJyuNo_TextChanged can unlock this again only when an order is not
                        ' mandatory and the order box is emptied.
                        txtTokskCd.ReadOnly = True
                        EnterAddMode()
                    End If
                End If

            Case Keys.Enter
                If m_Mode = MyMode.AddNew Then
                    ' Runs the Validating handler directly so a typed order number is resolved
                    ' before the blank check; that handler never reads its e argument, so Nothing
                    ' is accepted.
                    txtJyuNo_Validating(sender, Nothing)
                    ' And evaluates both sides; the picker opens only when orders are mandatory
                    ' and the box is still blank after validation.
                    If FK01.gunyURI_HISSU_JYUNO = FKDef.genmKyokaKbn.Ari And Trim(OrderNoBox.Text) = "" Then
                        e.Handled = True
                        Dim nRet As Integer = FK03Jyu.ShowSansyo(Me, lstJyu, FK03Jyu.genmFK03InitialCond_SyukkaFl.Mi, False, FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp), FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse, FK03Jyu.genmFK03JyuApprovalStateBit.Any)
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                        If nRet = 0 Then
                            With lstJyu(0)
                                OrderNoBox.Text = .JYU_NO
                                OrderNoBox.Modified = False
                                txtTokskCd.Text = .TOKSK_CD
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .TOKSK_NM1
                                txtTokskNm2.Text = .TOKSK_NM2
                                txtTanCd.Text = .TAN_CD
                                SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                            End With
                            With m_Target
                                .JDATA_NO = lstJyu(0).JDATA_NO
                                .GENKAKE_FL = lstJyu(0).GENKAKE_FL
                                .TAX_PROC_FL = lstJyu(0).TAX_PROC_FL
                            End With
                        End If
                    End If
                    ' Add mode is entered for any non-blank order, whether typed and validated or
                    ' picked; it is not entered for a blank order.
                    If Trim(OrderNoBox.Text) <> "" Then
                        e.Handled = True
                        EnterAddMode()
                    End If
                End If
                ' Reached when not in add mode or the order stayed blank; Not e.Shift makes
                ' Shift+Enter move focus backwards.
                If Not e.Handled Then
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' When orders are optional in add mode, the customer code is editable only while no order
    ''' number is entered; when orders are mandatory, ReadOnly is left unchanged here.
    ''' </summary>
    Private Sub txtJyuNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrderNoBox.TextChanged
        If m_Mode = MyMode.AddNew AndAlso FK01.gunyURI_HISSU_JYUNO <> FKDef.genmKyokaKbn.Ari Then
            If Trim(OrderNoBox.Text) = "" Then
                txtTokskCd.ReadOnly = False
            Else
                txtTokskCd.ReadOnly = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' In add mode, resolves the typed order number through _orderRecord with the same single-value
    ''' range and newest-first pattern as the slip lookup. It then copies the order's keys and flags
    ''' into m_Target. Other modes only clear the Modified flag.
    ''' </summary>
    Private Sub txtJyuNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OrderNoBox.Validating
        Dim sMsg As String = ""
        Dim nRet As Integer
        Dim lstJyuHd As New List(Of CLS_D06_Jyu.gtypJyuHd)

        If OrderNoBox.Modified Then
            If m_Mode = MyMode.AddNew Then
                If OrderNoBox.Text <> "" Then
                    With _orderRecord.m_Joken
                        .Initialize()
                        .JyuNo_Fr = OrderNoBox.Text
                        .JyuNo_To = OrderNoBox.Text
                        .OrderBy = "JH.DEN_YMD DESC, JH.JDATA_NO DESC"
                    End With
                    nRet = _orderRecord.GetDenpyoLst(lstJyuHd, sMsg, True)
                    If nRet = 0 Then
                        Dim nIdx As Integer = 0
                        If lstJyuHd.Count > 1 Then
                            ' nIdx starts at 0, the newest order; with several matches
                            ' ShowSansyoForJyuNo receives the list and nIdx for a choice.
                            ShowSansyoForJyuNo(lstJyuHd, nIdx)
                        End If
                        With lstJyuHd(nIdx)
                            OrderNoBox.Text = .JYU_NO
                            txtTokskCd.Text = .TOKSK_CD
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = .TOKSK_NM1
                            txtTokskNm2.Text = .TOKSK_NM2
                            SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                        End With
                        With m_Target
                            .JDATA_NO = lstJyuHd(nIdx).JDATA_NO
                            .GENKAKE_FL = lstJyuHd(nIdx).GENKAKE_FL
                            .TAX_PROC_FL = lstJyuHd(nIdx).TAX_PROC_FL
                        End With
                    Else
                        OrderNoBox.Text = ""
                        txtTokskCd.Text = ""
                        txtTokskCd.Modified = False
                        txtTokskNm1.Text = ""
                        txtTokskNm2.Text = ""
                        SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto)
                        m_Target.Initialize()
                        ' Result 15 clears the fields without a message; other failures show sMsg.
                        If nRet <> 15 Then
                            MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                Else
                    ' A blank order drops only the order link (JDATA_NO 0); the customer fields
                    ' are kept so a manually entered customer survives.
                    OrderNoBox.Text = ""
                    m_Target.JDATA_NO = 0
                End If
            End If
            OrderNoBox.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the customer master screen without waiting, only for a non-blank code and when
    ''' m_nKyokaKbn_TokMst permits use.
    ''' </summary>
    Private Sub txtTokskCd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTokskCd.DoubleClick
        If txtTokskCd.Text.Trim() <> "" AndAlso FK01.FK01_Kengen_CanUse(m_nKyokaKbn_TokMst) Then
            KickMstExe_NoWait("得意先登録", C_TOKMST_PGID, C_TOKMST_EXENAME, txtTokskCd.Text.Trim())
        End If
    End Sub

    ''' <summary>
    ''' F3 behaves like a double-click. Space or F4 on an editable box runs the customer search,
    ''' then loads the chosen customer into m_Toksk and the header and enters add mode. Enter in add
    ''' mode on an editable box validates, searches if the code is still blank, and enters add mode
    ''' once a code is present.
    ''' </summary>
    Private Sub txtTokskCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTokskCd.KeyDown
        ' Captured before any lookup changes the text; it is the starting point handed to the
        ' search.
        Dim sTokskCd As String = txtTokskCd.Text

        Select Case e.KeyCode
            Case Keys.F3
                If txtTokskCd.Text.Trim() <> "" AndAlso FK01.FK01_Kengen_CanUse(m_nKyokaKbn_TokMst) Then
                    e.Handled = True
                    KickMstExe_NoWait("得意先登録", C_TOKMST_PGID, C_TOKMST_EXENAME, txtTokskCd.Text.Trim())
                End If

            Case Keys.Space, Keys.F4
                If Not txtTokskCd.ReadOnly Then
                    e.Handled = True
                    FK02.gusrFK02_TokskCdTop = sTokskCd
                    ' AndAlso: GetTokskStruct runs only after a successful search, using the code
                    ' the search left in FK02.gusrFK02_Toksk, and it fills m_Toksk for the block
                    ' below.
                    If FK02.FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd, 0, 0) = 0 AndAlso GetTokskStruct(FK02.gusrFK02_Toksk.TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                        With m_Toksk
                            txtTokskCd.Text = .CD.Trim()
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = .NM1.Trim()
                            txtTokskNm2.Text = .NM2.Trim()
                            ' The staff code is set from the customer only on these picker paths;
                            ' typed-code validation leaves txtTanCd alone.
                            txtTanCd.Text = .EIG_TNT_CD.Trim()
                            SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                        End With
                        With m_Target
                            .GENKAKE_FL = m_Toksk.GENKAKE_FL
                            .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                        End With
                        EnterAddMode()
                    End If
                End If

            Case Keys.Enter
                ' A read-only box, locked by an order, or a mode other than add falls through to
                ' the focus move below.
                If m_Mode = MyMode.AddNew AndAlso Not txtTokskCd.ReadOnly Then
                    e.Handled = True
                    ' Validating first means an unknown typed code is cleared, so the search below
                    ' then opens.
                    txtTokskCd_Validating(sender, Nothing)
                    If Trim(txtTokskCd.Text) = "" Then
                        FK02.gusrFK02_TokskCdTop = sTokskCd
                        If FK02.FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd, 0, 0) = 0 AndAlso GetTokskStruct(FK02.gusrFK02_Toksk.TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                            With m_Toksk
                                txtTokskCd.Text = .CD.Trim()
                                txtTokskCd.Modified = False
                                txtTokskNm1.Text = .NM1.Trim()
                                txtTokskNm2.Text = .NM2.Trim()
                                txtTanCd.Text = .EIG_TNT_CD.Trim()
                                SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                            End With
                            With m_Target
                                .GENKAKE_FL = m_Toksk.GENKAKE_FL
                                .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                            End With
                        End If
                    End If
                    If Trim(txtTokskCd.Text) <> "" Then
                        EnterAddMode()
                    End If
                End If
                ' Enter is always consumed; when not handled above it moves focus, backwards with
                ' Shift.
                If Not e.Handled Then
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Looks up a typed customer code with GetTokskStruct. On success it fills the names and tax
    ''' combo and copies the cash/credit and tax flags into m_Target. A failed or blank code clears
    ''' the names and resets the tax combo to SeiqSoto, but leaves m_Target.GENKAKE_FL as it was.
    ''' </summary>
    Private Sub txtTokskCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTokskCd.Validating
        If txtTokskCd.Modified Then
            If txtTokskCd.Text <> "" Then
                If GetTokskStruct(txtTokskCd.Text, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                    With m_Toksk
                        txtTokskCd.Text = .CD.Trim()
                        txtTokskNm1.Text = .NM1.Trim()
                        txtTokskNm2.Text = .NM2.Trim()
                        SetSelectedIndex_CboTaxProcFl(.TAX_PROC_FL)
                    End With
                    With m_Target
                        .GENKAKE_FL = m_Toksk.GENKAKE_FL
                        .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                    End With
                Else
                    txtTokskCd.Text = ""
                    txtTokskNm1.Text = ""
                    txtTokskNm2.Text = ""
                    SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto)
                End If
            Else
                txtTokskCd.Text = ""
                txtTokskNm1.Text = ""
                txtTokskNm2.Text = ""
                SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto)
            End If
            txtTokskCd.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Enter is intercepted only while the dropdown is closed, so Enter used to pick an item in an
    ''' open list keeps its normal behaviour.
    ''' </summary>
    Private Sub cboTaxProcFl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboTaxProcFl.KeyDown
        If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then
            Select Case e.KeyCode
                Case Keys.Enter
                    If m_Mode = MyMode.AddNew Then
                        e.Handled = True
                        EnterAddMode()
                    Else
                        e.Handled = True
                        Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                    End If
            End Select
        End If
    End Sub

    Private Sub cboTaxProcFl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTaxProcFl.SelectedIndexChanged
        ' Keeps m_Target.TAX_PROC_FL in step with the combo, so a SetSelectedIndex_CboTaxProcFl
        ' call that changes the index updates m_Target too.
        m_Target.TAX_PROC_FL = CType(cboTaxProcFl.SelectedItem.Tag, FKDef.genmTaxProcFl)
    End Sub

    Private Sub chkKeijoFl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PostedCheckBox.CheckedChanged
        ' Any change to the posted checkbox enables the update button.
        ChangeKosinBtnStateToCanUse()
    End Sub

    Private Sub chkKeijoFl_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PostedCheckBox.EnabledChanged
        ' Uses the locked background colour while disabled and a transparent one while enabled.
        With PostedCheckBox
            If .Enabled Then
                .BackColor = Color.Transparent
            Else
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' One handler for the four approval radio buttons; the clicked button's Name selects the
    ''' approval flag. Only a change from the current flag reopens editing. That grants all grid
    ''' permissions, enables the header panel, disables Back and Approve, refreshes each grid line
    ''' and unlocks its delete check, and appends a blank line when the last line is a numbered
    ''' detail. Errors are collected into sErrMsg and shown in Finally.
    ''' </summary>
    Private Sub radApproval_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radApproval_Back.Click, radApproval_Save.Click, radApproval_Approve.Click, radApproval_Request.Click
        Dim sErrMsg As String = ""
        Dim nApprovalFl As FKDef.genmApprovalFl

        Try
            Select Case CType(sender, Control).Name
                Case radApproval_Save.Name
                    nApprovalFl = FKDef.genmApprovalFl.Save
                    lblApprovalFl_Nm.Text = ""
                Case radApproval_Request.Name
                    nApprovalFl = FKDef.genmApprovalFl.Request
                    lblApprovalFl_Nm.Text = ""
                Case radApproval_Back.Name
                    nApprovalFl = FKDef.genmApprovalFl.Back
                    lblApprovalFl_Nm.Text = ""
                Case radApproval_Approve.Name
                    ' Unlike the other three buttons, Approve leaves lblApprovalFl_Nm unchanged.
                    nApprovalFl = FKDef.genmApprovalFl.EndApprove
            End Select

            ' Clicking the already-selected state skips the whole reset.
            If m_ApploverInfo.ApprovalFl <> nApprovalFl Then
                With m_GamenKyoka
                    .EditValue = True
                    .RowAdd = True
                    .RowIns = True
                    .RowDel = True
                    .RowMov = True
                End With

                Dim nLastRow As Integer
                SetChildCtrlEnabled(CType(HeaderPanel, Control), True)
                radApproval_Back.Enabled = False
                radApproval_Approve.Enabled = False

                ' Each logical line spans DanSuu physical rows; with DanSuu 2 and 6 rows, i takes
                ' 0, 2 and 4.
                For i As Integer = 0 To spd1_Main.RowCount - 1 Step m_SpdInfo.DanSuu
                    SpdSetCellState_OneLine(i)
                    With m_SpdInfo.Fld(fldId.DelChk)
                        spd1_Main.Cells(i, .Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, i, .Retu, True)
                    End With
                Next

                ' First physical row of the last line: 6 rows with DanSuu 2 gives 4. A numeric row
                ' header there means the last line is a numbered detail, so a new blank line is
                ' added; RowAdd was just set True.
                nLastRow = spd1_Main.RowCount - m_SpdInfo.DanSuu
                If IsNumeric(CStr(spd1_Main.RowHeader.Cells(nLastRow, 0).Value)) AndAlso m_GamenKyoka.RowAdd Then
                    SpdAddNewRow(spd1_Main.RowCount, CurrencyCombo.SelectedIndex)
                End If

                With m_SpdInfo
                    For i As Integer = 0 To spd1_Main.RowCount - 1 Step m_SpdInfo.DanSuu
                        ' RowCount here includes any line just appended; the locked cell's row is
                        ' RowCount + Dan - DanSuu, for example 8 + 1 - 2 = 7.
                        If Not IsNumeric(CStr(spd1_Main.RowHeader.Cells(i, 0).Value)) Then
                            With .Fld(fldId.DelChk)
                                spd1_Main.Cells(spd1_Main.RowCount + .Dan - m_SpdInfo.DanSuu, .Retu).Locked = True
                                SpdComm.SetCellState_Editable(spd1_Main, spd1_Main.RowCount - m_SpdInfo.DanSuu, .Retu, False)
                            End With
                        End If
                        SpdInput_On_DelChk(i)
                    Next
                End With

                ChangeKosinBtnStateToCanUse()
            End If

            ' Stored even when unchanged; an exception above skips this assignment.
            m_ApploverInfo.ApprovalFl = nApprovalFl

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this handler, so the message names this handler
            ' rather than the method where the exception arose.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' When m_IsSkip_ApprovalState is set, all four radio buttons leave the tab order after
            ' every click, even a failed one.
            If m_IsSkip_ApprovalState Then
                radApproval_Save.TabStop = False
                radApproval_Request.TabStop = False
                radApproval_Back.TabStop = False
                radApproval_Approve.TabStop = False
            End If
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs after focus has left, so it cannot cancel. A changed slip date recomputes the closing
    ''' date from m_Toksk.SIME_TYPE and m_SimeYmdChkArgs; on a blank date or failure txtSimeYmd
    ''' keeps its old value. The delivery date is then always overwritten with the slip date, and
    ''' ResetKjnDate and EditorUpdateFromCell refresh dependent values.
    ''' </summary>
    Private Sub txtDenYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenYmd.Validated
        Dim sSimeYmd As String = ""

        If txtDenYmd.Modified Then
            If Trim(txtDenYmd.Text) <> "" AndAlso FK01.FK01_CalcSimeYmd(txtDenYmd.Text, m_Toksk.SIME_TYPE, m_SimeYmdChkArgs.SIME_YMD, m_SimeYmdChkArgs.KET_MD, sSimeYmd) = 0 Then
                txtSimeYmd.Text = sSimeYmd
            End If
            txtHaitYmd.Text = txtDenYmd.Text
            ResetKjnDate(txtDenYmd.Text, txtHaitYmd.Text, True, True, True, True)
            EditorUpdateFromCell()
            txtDenYmd.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' On every hover, checks the current closing date with FK01_CheckSimeYmd and shows in
    ''' lblSetumei either its collection method, a fixed text when none is set, or the returned
    ''' error.
    ''' </summary>
    Private Sub txtSimeYmd_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSimeYmd.MouseEnter
        Dim nRet As Integer
        Dim sErrMsg As String = ""
        Dim sKaisyu As String = ""

        nRet = FK01.FK01_CheckSimeYmd(txtSimeYmd.Text, m_SimeYmdChkArgs, m_sKaisyuCd, sKaisyu, sErrMsg)
        If nRet = 0 Then
            If sKaisyu.Trim() = "" Then
                sKaisyu = "この締日の回収方法は設定されていません"
            Else
                sKaisyu = "<この締日の回収方法>" & vbCrLf & sKaisyu
            End If
        Else
            sKaisyu = sErrMsg
        End If
        lblSetumei.Text = sKaisyu
    End Sub

    Private Sub txtSimeYmd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSimeYmd.MouseLeave
        ' Restores the description for whichever control is active and the current grid cell.
        ShowSetumei(Me.ActiveControl.Name, m_curRow, m_curCol)
    End Sub

    ''' <summary>
    ''' A changed delivery date reruns ResetKjnDate with both dates; unlike a slip-date change, the
    ''' closing date and delivery date are not recomputed.
    ''' </summary>
    Private Sub txtHaitYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHaitYmd.Validated
        If txtHaitYmd.Modified Then
            ResetKjnDate(txtDenYmd.Text, txtHaitYmd.Text, True, True, True, True)
            EditorUpdateFromCell()
            txtHaitYmd.Modified = False
        End If
    End Sub

End Class
