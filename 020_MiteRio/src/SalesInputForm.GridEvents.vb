' Runs the detail grid of the sales input form, where one record spans DanSuu grid rows. A
' floating editor is shown over the current cell, hidden on leaving it, and resized when the grid
' scrolls. The name and numeric editors fill cells from remark, price and price-history lookups or
' copy from the record above. They push each value to the grid through CellUpdateFromEditor and
' pass unhandled keys to FncItiranKeyDown. The row-header menu inserts one or many blank records
' or marks every deletable record. Each action ends by renumbering, re-showing the editor,
' refreshing totals and enabling the update button.
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    Private Const C_HD_PANEL_HEIGHT As Integer = 21

    '------------------------------------------------
    '　スプレッド情報
    '------------------------------------------------

#Region "セット情報"
#End Region

    '同グルグルイベント発生ストッパー

    Private Sub txtEditorStr_Nm_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Nm.KeyDown
        ' Key handler for the name editor, whose Tag is the fldId of the edited field. topRow is
        ' the first grid row of the current record; DanSuu 2 with m_curRow 5 gives 5 - 1 = 4.
        Dim nextRow As Integer, nextCol As Integer
        Dim strErrMsg As String = ""
        Dim topRow As Integer
        Dim prevValue6 As String = ""
        Dim prevValue7 As String = ""
        Dim prevValue21 As String = ""

        Try
            topRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            Dim isEditable As Boolean
            With m_SpdInfo.Fld(CInt(txtEditorStr_Nm.Tag))
                isEditable = SpdComm.GetCellState_Editable(spd1_Main, topRow + .Dan, .Retu)
            End With

            Select Case e.KeyCode
                Case Keys.F4
                    ' F4 on field 6 acts only when the record's DENKU_CD cell holds "590". The
                    ' remark lookup then starts from txtTekiCd. A picked remark code that differs
                    ' from the box enables the update button. The remark's two name parts are
                    ' joined and written into the item name cell.
                    If CInt(txtEditorStr_Nm.Tag) = 6 Then
                        Dim denkuCd As String
                        With m_SpdInfo.Fld(fldId.DENKU_CD)
                            denkuCd = SpdComm.GetCellValue_String(spd1_Main, topRow + .Dan, .Retu)
                        End With
                        If denkuCd = "590" Then
                            If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, True) = 0 Then
                                If txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
                                    ChangeKosinBtnStateToCanUse()
                                End If
                                With FK02.gusrFK02_Tekiyou
                                    EditorUpdateFromCell()
                                    With m_SpdInfo.Fld(fldId.HIN_NM1)
                                        SpdComm.SetCellValue_String(spd1_Main, topRow + .Dan, .Retu, FK02.gusrFK02_Tekiyou.TEKI_NM1 & FK02.gusrFK02_Tekiyou.TEKI_NM2, True)
                                    End With
                                End With
                            End If
                            ' Without modifiers, the editor is committed and the cursor jumps to
                            ' the next editable cell. When the search returns the current cell,
                            ' there is no next cell, so the handler exits with the key unhandled
                            ' and not passed on.
                            If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                                CellUpdateFromEditor(Nothing)
                                SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, nextRow, nextCol)
                                If nextRow = m_curRow AndAlso nextCol = m_curCol Then
                                    Exit Sub
                                End If
                                e.Handled = True
                                HideEditor(True)
                                spd1_Main.SetActiveCell(nextRow, nextCol)
                                ShowEditor(nextRow, nextCol, True, True)
                            End If
                        End If
                    End If

                Case Keys.Back, Keys.Delete
                    Select Case CInt(txtEditorStr_Nm.Tag)
                    End Select

                ' Ctrl+F copies the item name, spec or note from the same field of the record
                ' above. It does nothing on the first record (topRow below DanSuu), and other
                ' fields fall through to grid handling.
                Case Keys.F
                    If e.Control AndAlso Not e.Alt AndAlso Not e.Shift AndAlso topRow >= m_SpdInfo.DanSuu Then
                        Select Case CInt(txtEditorStr_Nm.Tag)
                            Case fldId.HIN_NM1
                                e.Handled = True
                                With m_SpdInfo.Fld(fldId.HIN_NM1)
                                    prevValue6 = SpdComm.GetCellValue_String(spd1_Main, topRow - m_SpdInfo.DanSuu + .Dan, .Retu)
                                End With
                                With txtEditorStr_Nm
                                    .Text = prevValue6
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            Case fldId.KIKAKU
                                e.Handled = True
                                With m_SpdInfo.Fld(fldId.KIKAKU)
                                    prevValue7 = SpdComm.GetCellValue_String(spd1_Main, topRow - m_SpdInfo.DanSuu + .Dan, .Retu)
                                End With
                                With txtEditorStr_Nm
                                    .Text = prevValue7
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            Case fldId.BIKOU
                                e.Handled = True
                                With m_SpdInfo.Fld(fldId.BIKOU)
                                    prevValue21 = SpdComm.GetCellValue_String(spd1_Main, topRow - m_SpdInfo.DanSuu + .Dan, .Retu)
                                End With
                                With txtEditorStr_Nm
                                    .Text = prevValue21
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                        End Select
                    End If
            End Select

            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Key handler for the numeric editor, also bound to its KeyDownArrow event; its Tag is the
    ''' fldId of the edited field.
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow
        Dim strErrMsg As String = ""
        Dim topRow As Integer
        Dim denkuCd As String = ""
        Dim denkuIdx As Integer = 0
        Dim itemCd As String = ""
        Dim qty As Decimal = 0
        Dim caseQty As Decimal = 0
        Dim unitPrice As Decimal = 0
        Dim unitPriceTuka As Decimal = 0

        Try
            topRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            Select Case e.KeyCode
                ' Back or Delete with the whole text selected, or either plus key, switches the
                ' listed quantity and amount fields to accept both signs if they did not already.
                ' IRI_SUR keeps its sign setting. These keys are not marked handled, so they still
                ' reach grid handling.
                Case Keys.Back, Keys.Delete
                    With txtEditorNum
                        If .SelectedText = .Text Then
                            Select Case CInt(txtEditorNum.Tag)
                                Case fldId.IRI_SUR
                                Case fldId.CASE_SUR, fldId.SUR, fldId.GENTANKA, fldId.GENKA, fldId.TANKA, fldId.KIN, fldId.GAI_TANKA, fldId.GAI_KIN
                                    If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.Both Then
                                        .ValueSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                    End If
                            End Select
                        End If
                    End With

                Case Keys.Add, Keys.Oemplus
                    With txtEditorNum
                        Select Case CInt(txtEditorNum.Tag)
                            Case fldId.CASE_SUR, fldId.SUR, fldId.GENTANKA, fldId.GENKA, fldId.TANKA, fldId.KIN, fldId.GAI_TANKA, fldId.GAI_KIN
                                If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.Both Then
                                    .ValueSign = GrapeCity.Win.Editors.ValueSignControl.Both
                                End If
                            Case fldId.IRI_SUR
                        End Select
                    End With

                Case Keys.Space, Keys.F4
                    Select Case CInt(txtEditorNum.Tag)
                        ' F4 or Space on the unit price opens the sales price box only when the
                        ' editor's side button is displayed. The box gets txtNounyuCd, the item
                        ' and the quantity, plus the case quantity only when case quantities are
                        ' in use. Otherwise caseQty stays 0.
                        Case fldId.TANKA
                            If txtEditorNum.SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                e.Handled = True
                                With m_SpdInfo
                                    With .Fld(fldId.DENKU_CD)
                                        denkuCd = SpdComm.GetCellValue_String(spd1_Main, topRow + .Dan, .Retu)
                                    End With
                                    denkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, denkuCd)
                                    With .Fld(fldId.HIN_CD)
                                        itemCd = SpdComm.GetCellValue_String(spd1_Main, topRow + .Dan, .Retu)
                                    End With
                                    With .Fld(fldId.SUR)
                                        qty = SpdComm.GetCellValue_Decimal(spd1_Main, topRow + .Dan, .Retu)
                                    End With
                                    If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                                        With .Fld(fldId.CASE_SUR)
                                            caseQty = SpdComm.GetCellValue_Decimal(spd1_Main, topRow + .Dan, .Retu)
                                        End With
                                    End If
                                End With
                                If FK08.ShowUriTnkBox(Me, m_FK08UriTnkArg, FK01.gKetaTANKA_SYOSU_DISP, txtNounyuCd.Text, itemCd, FKDef.genmTankaFl.parSur, qty, caseQty, unitPrice) = 0 Then
                                    ' The returned price is forced to the sign set for the
                                    ' record's DENKU_CD: its absolute value times TANKA_FUGO. A
                                    ' price of 120 with a factor of -1 gives -120, whatever sign
                                    ' the box returned. Editor and cell change only when the
                                    ' editor is empty or holds a different value.
                                    unitPrice = Math.Abs(unitPrice) * m_DenkuUri(denkuIdx).TANKA_FUGO
                                    If Not txtEditorNum.Value.HasValue OrElse txtEditorNum.Value.Value <> unitPrice Then
                                        With txtEditorNum
                                            .Value = unitPrice
                                            .Modified = True
                                        End With
                                        CellUpdateFromEditor(Nothing)
                                        txtEditorNum.Modified = False
                                    End If
                                End If
                            End If
                        ' Same flow for the foreign-currency unit price. The decimal places come
                        ' from the currency selected in CurrencyCombo, and the result goes to
                        ' unitPriceTuka.
                        Case fldId.GAI_TANKA
                            If txtEditorNum.SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                e.Handled = True
                                With m_SpdInfo
                                    With .Fld(fldId.DENKU_CD)
                                        denkuCd = SpdComm.GetCellValue_String(spd1_Main, topRow + .Dan, .Retu)
                                    End With
                                    denkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, denkuCd)
                                    With .Fld(fldId.HIN_CD)
                                        itemCd = SpdComm.GetCellValue_String(spd1_Main, topRow + .Dan, .Retu)
                                    End With
                                    With .Fld(fldId.SUR)
                                        qty = SpdComm.GetCellValue_Decimal(spd1_Main, topRow + .Dan, .Retu)
                                    End With
                                    If FK01.gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari Then
                                        With .Fld(fldId.CASE_SUR)
                                            caseQty = SpdComm.GetCellValue_Decimal(spd1_Main, topRow + .Dan, .Retu)
                                        End With
                                    End If
                                End With
                                If FK08.ShowUriTnkBox(Me, m_FK08UriTnkArg, _currencyList(CurrencyCombo.SelectedIndex).TANKA_KETA, txtNounyuCd.Text, itemCd, FKDef.genmTankaFl.parSur, qty, caseQty, unitPriceTuka) = 0 Then
                                    unitPriceTuka = Math.Abs(unitPriceTuka) * m_DenkuUri(denkuIdx).TANKA_FUGO
                                    If Not txtEditorNum.Value.HasValue OrElse txtEditorNum.Value.Value <> unitPriceTuka Then
                                        With txtEditorNum
                                            .Value = unitPriceTuka
                                            .Modified = True
                                        End With
                                        CellUpdateFromEditor(Nothing)
                                        txtEditorNum.Modified = False
                                    End If
                                End If
                            End If
                    End Select

                Case Keys.F3
                    ' F3 on field 17 opens the price reference for the trimmed header customer
                    ' code and this record's item. The result gets the same sign rule and change
                    ' check as the price box.
                    If CInt(txtEditorNum.Tag) = 17 Then
                        e.Handled = True
                        With m_SpdInfo
                            With .Fld(fldId.DENKU_CD)
                                denkuCd = SpdComm.GetCellValue_String(spd1_Main, topRow + .Dan, .Retu)
                            End With
                            denkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, denkuCd)
                            With .Fld(fldId.HIN_CD)
                                itemCd = SpdComm.GetCellValue_String(spd1_Main, topRow + .Dan, .Retu)
                            End With
                        End With
                        If FK18Uri.ShowSansyo(Me, m_Toksk.CD.Trim(), itemCd, unitPrice) = 0 Then
                            unitPrice = Math.Abs(unitPrice) * m_DenkuUri(denkuIdx).TANKA_FUGO
                            If Not txtEditorNum.Value.HasValue OrElse txtEditorNum.Value.Value <> unitPrice Then
                                With txtEditorNum
                                    .Value = unitPrice
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorNum.Modified = False
                            End If
                        End If
                    End If
            End Select

            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation when the chosen ship status disagrees with the quantities. While
    ''' m_bEventPass_cboSyukkaFl is set, selection changes pass without any prompt.
    ''' </summary>
    Private Sub cboEditor_Syukka_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEditor_Syukka.SelectedIndexChanged
        Dim strErrMsg As String = ""

        Try
            If m_bEventPass_cboSyukkaFl Then
                Exit Sub
            End If

            Dim topRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            Dim qty As Decimal, shippedQty As Decimal, orderQty As Decimal

            With m_SpdInfo
                With .Fld(fldId.SUR)
                    qty = SpdComm.GetCellValue_Decimal(spd1_Main, topRow + .Dan, .Retu)
                End With
                With .Fld(fldId.SyukkaSur_Other)
                    shippedQty = SpdComm.GetCellValue_Decimal(spd1_Main, topRow + .Dan, .Retu)
                End With
                With .Fld(fldId.JyuSur)
                    orderQty = SpdComm.GetCellValue_Decimal(spd1_Main, topRow + .Dan, .Retu)
                End With
            End With

            ' Index 0 (case 1) is questioned when this row's quantity plus the quantity shipped
            ' elsewhere is still below the order quantity. Index 1 (case 2) is questioned when the
            ' sum reaches it or the order quantity is 0. With order 10, other 3 and this row 5,
            ' the sum 8 < 10, so picking index 0 prompts and No reverts to index 1. The revert
            ' raises this event again, but the two conditions are exact opposites, so the reverted
            ' choice never prompts.
            Select Case cboEditor_Syukka.SelectedIndex + 1
                Case 1
                    If qty + shippedQty < orderQty AndAlso orderQty <> 0 Then
                        If MessageBox.Show("この行は全数出荷していません。" & vbCrLf & "全数出荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                            cboEditor_Syukka.SelectedIndex = 1
                        End If
                    End If
                Case 2
                    If qty + shippedQty >= orderQty OrElse orderQty = 0 Then
                        If MessageBox.Show("この行は全数出荷しています。" & vbCrLf & "一部出荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                            cboEditor_Syukka.SelectedIndex = 0
                        End If
                    End If
            End Select

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A full-width space toggles the unit combo's drop-down list instead of being typed.
    ''' </summary>
    Private Sub cboEditableType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboEditor_Tani.KeyPress
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True
            With CType(sender, Ctl_GcColorCombo)
                .DroppedDown = Not .DroppedDown
            End With
        End If
    End Sub

    ''' <summary>
    ''' Maps the clicked cell to its field and record. Ticking the delete box runs
    ''' SpdInput_On_DelChk for that record, and both the delete box and the check mark enable the
    ''' update button.
    ''' </summary>
    Private Sub spd1_ButtonClicked(sender As Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles SalesSpread.ButtonClicked
        Dim fldIdx As Integer, fldRow As Integer

        SpdComm2.GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, fldIdx, fldRow)
        Select Case fldIdx
            Case fldId.DelChk
                SpdInput_On_DelChk(fldRow)
                ChangeKosinBtnStateToCanUse()
            Case fldId.CHECK_MK
                ChangeKosinBtnStateToCanUse()
        End Select
    End Sub

    Private Sub spd1_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles SalesSpread.CellClick
        Dim strErrMsg As String = ""

        Try
            ' The row menu appears only on a right click on a row header when the screen allows
            ' editing. ChangeMenuEnabled is consulted for that row first. A nonzero result cancels
            ' the menu, and any message it set is shown by Finally.
            If e.RowHeader AndAlso e.Button = MouseButtons.Right AndAlso m_GamenKyoka.EditValue Then
                If ChangeMenuEnabled(e.Row, strErrMsg) <> 0 Then
                    Exit Sub
                End If
                GridContextMenu.Show(SalesSpread, e.X, e.Y)
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub spd1_EnabledChanged(sender As Object, e As EventArgs) Handles SalesSpread.EnabledChanged
    End Sub

    ''' <summary>
    ''' When m_SpdMouseDownFlg is not set, entering the grid passes focus straight to the floating
    ''' editor if it is visible and enabled. The flag is cleared here, on entering a cell and on
    ''' leaving one, so it only affects the next entry after a MouseDown.
    ''' </summary>
    Private Sub spd1_Enter(sender As Object, e As EventArgs) Handles SalesSpread.Enter
        If Not m_SpdMouseDownFlg AndAlso m_curEditor IsNot Nothing AndAlso m_curEditor.Visible AndAlso m_curEditor.Enabled Then
            m_curEditor.Focus()
        End If
        m_SpdMouseDownFlg = False
    End Sub

    Private Sub spd1_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles SalesSpread.EnterCell
        m_SpdMouseDownFlg = False
        ' Each cell entered gets the floating editor shown over it; LeaveCell hides it again.
        ShowEditor(e.Row, e.Column, True, False)
    End Sub

    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles SalesSpread.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spd1_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles SalesSpread.LeaveCell
        m_SpdMouseDownFlg = False
        HideEditor(True)
    End Sub

    Private Sub spd1_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles SalesSpread.LeftChange
        ' Horizontal scrolling moves cells under the floating editor, so the editor is resized
        ' only when the current column is not frozen. TopChange does the same for vertical
        ' scrolling and frozen rows.
        If m_curEditor IsNot Nothing AndAlso m_curCol >= spd1_Main.FrozenColumnCount Then
            ResizeEditor()
        End If
    End Sub

    Private Sub spd1_MouseDown(sender As Object, e As MouseEventArgs) Handles SalesSpread.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spd1_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles SalesSpread.TopChange
        If m_curEditor IsNot Nothing AndAlso m_curRow >= spd1_Main.FrozenRowCount Then
            ResizeEditor()
        End If
    End Sub

    Private Sub pnlBd_Spd_Leave(sender As Object, e As EventArgs) Handles pnlBd_Spd.Leave
        ' Leaving the grid panel commits the editor's value to the grid, passing the control that
        ' now has focus.
        CellUpdateFromEditor(Me.ActiveControl)
    End Sub

    Private Sub mnuRowIns_Click(sender As Object, e As EventArgs) Handles mnuRowIns.Click
        Dim strErrMsg As String = ""

        Try
            ' A new blank record is added at the first row of the current record. Rows are then
            ' renumbered, the editor reopens on the item code field at that row, and RefreshTotal
            ' is called with -1.
            Dim topRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            SpdAddNewRow(topRow, CurrencyCombo.SelectedIndex)
            SpdReNumber()
            HideEditor(True)
            With m_SpdInfo.Fld(fldId.HIN_CD)
                ShowEditor(topRow + .Dan, .Retu, True, False)
            End With
            RefreshTotal(-1)
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub mnuMultiRowIns_Click(sender As Object, e As EventArgs) Handles mnuMultiRowIns.Click
        Dim strErrMsg As String = ""
        Dim topRow As Integer
        Dim strInput As String = ""

        Try
            topRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            ' Cancel or a blank answer returns quietly. Anything that is not a whole number from 1
            ' to 255 sets strErrMsg and exits, and the Finally block still runs and shows it.
            ' "300" parses but fails the range check; "2.5" fails to parse.
            strInput = InputBox("挿入する行数を入力して下さい" & vbCrLf & "(1以上" & CStr(255) & "以下の整数)", "挿入行数入力ダイアログ")
            If strInput.Trim() = "" Then
                Exit Sub
            End If

            Dim insCnt As Integer
            If Integer.TryParse(strInput, insCnt) Then
                If insCnt > 255 Or insCnt < 1 Then
                    strErrMsg = "1以上" & CStr(255) & "以下の整数を入力して下さい"
                    Exit Sub
                End If
            Else
                strErrMsg = "1以上" & CStr(255) & "以下の整数を入力して下さい"
                Exit Sub
            End If

            For i As Integer = 0 To insCnt - 1
                ' Called insCnt times with the same topRow, so all the new records are added at
                ' that one position.
                SpdAddNewRow(topRow, CurrencyCombo.SelectedIndex)
            Next

            SpdReNumber()
            HideEditor(True)
            With m_SpdInfo.Fld(fldId.HIN_CD)
                ShowEditor(topRow + .Dan, .Retu, True, False)
            End With
            RefreshTotal(-1)
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub mnuAllRowDel_Click(sender As Object, e As EventArgs) Handles mnuAllRowDel.Click
        Dim strErrMsg As String = ""
        Dim row As Integer, lastRow As Integer
        Dim isChanged As Boolean

        Try
            ' When row adding is allowed, the trailing record is excluded. With RowCount 10 and
            ' DanSuu 2, lastRow becomes 7. The loop then visits record starts 0, 2, 4 and 6,
            ' leaving rows 8 and 9 untouched.
            lastRow = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then
                lastRow = lastRow - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                For row = 0 To lastRow - .DanSuu + 1 Step .DanSuu
                    ' Only records whose delete box is editable are marked. When the tick actually
                    ' changes, every cell right of the delete column in the record's rows becomes
                    ' non-editable. The check mark is also locked and the block is painted in the
                    ' deleted-row colour. Records already ticked are left as they are.
                    If SpdComm.GetCellState_Editable(spd1_Main, row + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu) Then
                        SpdComm.SetCellValue_Boolean(spd1_Main, row + .Fld(fldId.DelChk).Dan, .Fld(fldId.DelChk).Retu, True, isChanged)
                        If isChanged Then
                            For r As Integer = row To row + .DanSuu - 1
                                For c As Integer = .Fld(fldId.DelChk).Retu + 1 To .ColCnt_Dsp - 1
                                    SpdComm.SetCellState_Editable(spd1_Main, r, c, False)
                                Next
                            Next
                            With .Fld(fldId.CHECK_MK)
                                spd1_Main.Cells(row + .Dan, .Retu).Locked = True
                            End With
                            spd1_Main.Cells(row, .Fld(fldId.DelChk).Retu + 1, row + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor
                        End If
                    End If
                Next
            End With

            ' After marking, rows are renumbered, the editor is reopened on the item code field,
            ' totals are refreshed and the update button is enabled.
            SpdReNumber()
            HideEditor(True)
            With m_SpdInfo.Fld(fldId.HIN_CD)
                ShowEditor(row + .Dan, .Retu, True, False)
            End With
            RefreshTotal(-1)
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
