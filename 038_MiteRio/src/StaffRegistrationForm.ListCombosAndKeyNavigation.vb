' Drives in-grid editing on the staff registration screen. It shows help text for the focused grid
' column or function key, fills the shared list editor cboItiranCombo for the grid cell being
' edited, and moves the floating editors between spdMaster cells on Enter, arrow, Home and End
' keys. The combo builders set the shared fields m_curRow and m_curCol, and the key handler and
' lookup handler read them to find the cell being edited. Each cell move calls HideEditor(True) on
' the current cell first, then ShowEditor on the target. Saving through SubF5Syori checks the
' active sheet and then hands the work to bgWorkerKousin.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region "変数"

#End Region

#Region "コントロール"
#End Region

#Region "説明文"
    ''' <summary>
    ''' 削除、部課、担当者の説明文を表示する
    ''' </summary>
    Private Sub ShowSetumeiTanto(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' Chooses the help text by grid column index. The lengths in the messages come from the
        ' current MaxLength of the matching editor, so changing an editor's limit updates the help
        ' without editing these strings.
        Select Case PI_Col
            Case 1
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください。9999（管理者）は削除できません"
            Case 2, 3
                lblSetumei.Text = "【部課】必須入力です。担当者が属する部課を設定してください。"
            Case 4
                lblSetumei.Text = "【担当者ｺｰﾄﾞ】必須入力です。新規登録時のみ半角英数字" & Me.txtItiranCd.MaxLength & "文字まで指定できます。登録後の変更はできません"
            Case 5
                ' The full-width limit is half the half-width limit; with a MaxLength of 40 the
                ' text reads 全角20文字、半角40文字.
                lblSetumei.Text = "【担当者名】必須入力です。全角" & Me.txtItiranNm.MaxLength / 2 & "文字、半角" & Me.txtItiranNm.MaxLength & "文字まで指定できます"
            Case 6
                lblSetumei.Text = "【担当者略名】必須入力です。全角" & Me.txtItiranRm.MaxLength / 2 & "文字、半角" & Me.txtItiranRm.MaxLength & "文字まで指定できます"
            Case 7
                lblSetumei.Text = "【英字表記】半角" & Me.txtItiranAlpha.MaxLength & "文字まで指定できます。海外向け文書に出力します。"
            Case 8
                lblSetumei.Text = "【サイン画像ファイル名】海外文書のサイン画像のファイル名を指定します。サイン画像はimgフォルダにおいてください。"
            Case 9
                lblSetumei.Text = "【パスワード】ログイン時に指定するパスワードです。半角英数字" & Me.txtItiranTanPass.MaxLength & "文字まで指定できます"
            Case 20
                ' Columns 20 and 21 both report the limit of txtItiranStr, so that one MaxLength
                ' governs both messages.
                lblSetumei.Text = "【ﾒｰﾙｱﾄﾞﾚｽ】半角英数字" & Me.txtItiranStr.MaxLength & "文字まで指定できます"
            Case 21
                lblSetumei.Text = "【ﾒｰﾙｱｶｳﾝﾄ】半角英数字" & Me.txtItiranStr.MaxLength & "文字まで指定できます"
            Case 22
                ' Unlike the other entries, this limit is a fixed 100 and does not follow any
                ' editor's MaxLength.
                lblSetumei.Text = "【ﾒｰﾙﾊﾟｽﾜｰﾄﾞ】半角英数字" & 100 & "文字まで指定できます"
            Case 24
                lblSetumei.Text = "【使用区分】「使用しない」にすると伝票入力時や検索時に表示されません"
            Case 25
                lblSetumei.Text = "【登録日時】登録日時です"
            Case 26
                lblSetumei.Text = "【更新日時】最終更新日時です"
            Case 27
                lblSetumei.Text = "【登録担当者】このデータを登録した担当者のコードです"
            Case 28
                lblSetumei.Text = "【更新回数】更新された回数です"
            ' Help text uses the odd columns 11 to 19, matching the approval combo cases in
            ' SetItiranCboListTanto.
            Case 11
                lblSetumei.Text = "【見積承認設定】承認者を設定します。設定する場合はリストの「変更、確認」を選択してください"
            Case 13
                lblSetumei.Text = "【受注承認設定】承認者を設定します。設定する場合はリストの「変更、確認」を選択してください"
            Case 15
                lblSetumei.Text = "【売上承認設定】承認者を設定します。設定する場合はリストの「変更、確認」を選択してください"
            Case 17
                lblSetumei.Text = "【発注承認設定】承認者を設定します。設定する場合はリストの「変更、確認」を選択してください"
            Case 19
                lblSetumei.Text = "【仕入承認設定】承認者を設定します。設定する場合はリストの「変更、確認」を選択してください"

            ' Columns without help, such as 10 or 23, clear the label so that text from the
            ' previous cell does not remain.
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub
#End Region

#Region "ボタン及びコントロールのイベント"
    Private Sub btnF5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTaisyo3.Enter, radTaisyo2.Enter, radTaisyo1.Enter, btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter
        ' Dispatches on the control's Name string, so renaming any handled control sends it to
        ' Case Else and blanks the label.
        Select Case DirectCast(sender, System.Windows.Forms.Control).Name
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"
            Case "btnF7"
                ' F7 and F9 to F11 carry no help text, so the label is cleared when they get
                ' focus.
                lblSetumei.Text = ""
            Case "btnF8"
                lblSetumei.Text = "【対象変更】表示対象を変更します"
            Case "btnF9"
                lblSetumei.Text = ""
            Case "btnF10"
                lblSetumei.Text = ""
            Case "btnF11"
                lblSetumei.Text = ""
            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case "radTaisyo1", "radTaisyo2", "radTaisyo3"
                ' The radio caption is used twice; a caption of 部課 gives 【部課】部課を編集します.
                Dim objRadio As System.Windows.Forms.RadioButton = sender
                lblSetumei.Text = "【" & objRadio.Text & "】" & objRadio.Text & "を編集します"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub
#End Region

#Region "コンボボックスの設定"
    ''' <summary>
    ''' Rebuilds the shared list editor for a column of the 部課 grid. It records the edited cell in
    ''' m_curRow and m_curCol, which FncItiranKeyDown and txtItiranMstCd_SansyoSelected later read.
    ''' </summary>
    Private Sub SetItiranCboListBuka(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim WW_ERR_MES As String = ""
        Try
            '列、行を設定
            m_curCol = PI_Col
            m_curRow = PI_Row

            ' The list is cleared first because one combo is shared by every list column and row.
            cboItiranCombo.Items.Clear()

            Dim i As Integer = 0
            Dim vlist As List(Of MstDef.gtypValList) = Nothing

            Select Case m_curCol
                Case 3 '事業名
                    ' Column 3 mirrors every item of DivisionCombo, copying each display text and
                    ' storing its Tag as a string.
                    For i = 0 To DivisionCombo.Items.Count - 1
                        cboItiranCombo.Items.Add(New ListItem(New SubItem(DivisionCombo.Items.Item(i).Text, "", ContentAlignment.MiddleLeft, False, True)))
                        cboItiranCombo.Items(cboItiranCombo.Items.Count - 1).Tag = DivisionCombo.Items.Item(i).Tag.ToString
                    Next
            End Select

            If vlist IsNot Nothing Then
                For i = 0 To vlist.Count - 1
                    cboItiranCombo.Items.Add(New ListItem(New SubItem(vlist(i).nm, "", ContentAlignment.MiddleLeft, False, True)))
                    cboItiranCombo.Items(cboItiranCombo.Items.Count - 1).Tag = vlist(i).value
                Next
            End If

            ' The combo and the text of the cell one column left of PI_Col are passed to
            ' FK04_GetComboSelectIndex to set the selection; for column 3 that is column 2.
            Call FK04.FK04_GetComboSelectIndex(cboItiranCombo, spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with this
            ' class and method name.
            WW_ERR_MES = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
            ' Exit Sub inside Catch still runs Finally, which shows the warning box; the error is
            ' reported, not rethrown.
            Exit Sub

        Finally
            If WW_ERR_MES <> "" Then
                MessageBox.Show(WW_ERR_MES, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared list editor for a column of the 担当者 grid. The five approval-setting columns
    ''' get two fixed choices plus an optional summary, column 24 gets the usage-category list, and
    ''' any other column leaves the list empty.
    ''' </summary>
    Private Sub SetItiranCboListTanto(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim WW_ERR_MES As String = ""
        Try
            '列、行を設定
            m_curCol = PI_Col
            m_curRow = PI_Row

            cboItiranCombo.Items.Clear()

            Dim i As Integer = 0
            Dim vlist As List(Of MstDef.gtypValList) = Nothing

            Dim approverCount As Integer = 0
            Dim proxyCount As Integer = 0
            Dim strMsg As String = ""
            ' Each approval case follows one pattern from a base column b (33, 43, 53, 63 or 73).
            ' Columns b and b+4 count as approvers and b+1 and b+5 as proxy approvers; the item
            ' values are "0" for not set, "1" for change and "2" for the summary.
            Select Case m_curCol
                Case 11 '承認設定項目(見積)
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_NOTSET, "0")
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_CHANGE, "1")
                    ' A cell counts as filled only when it is non-blank after Trim, so a cell
                    ' holding only spaces counts as empty.
                    If spdMaster.ActiveSheet.Cells(m_curRow, 33).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 37).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 34).Text.Trim <> "" Then proxyCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 38).Text.Trim <> "" Then proxyCount += 1
                    ' With no approver, the summary entry is left out even when proxy cells hold
                    ' values, so the list offers only the two fixed choices.
                    If approverCount = 0 Then Exit Select
                    strMsg = "承認者：" & approverCount & "名　代理承認者：" & proxyCount & "名"
                    cboItiranCombo.AddList(strMsg, "2")
                Case 13 '承認設定項目(受注)
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_NOTSET, "0")
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_CHANGE, "1")
                    If spdMaster.ActiveSheet.Cells(m_curRow, 43).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 47).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 44).Text.Trim <> "" Then proxyCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 48).Text.Trim <> "" Then proxyCount += 1
                    If approverCount = 0 Then Exit Select
                    strMsg = "承認者：" & approverCount & "名　代理承認者：" & proxyCount & "名"
                    cboItiranCombo.AddList(strMsg, "2")
                Case 15 '承認設定項目(売上)
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_NOTSET, "0")
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_CHANGE, "1")
                    If spdMaster.ActiveSheet.Cells(m_curRow, 53).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 57).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 54).Text.Trim <> "" Then proxyCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 58).Text.Trim <> "" Then proxyCount += 1
                    If approverCount = 0 Then Exit Select
                    strMsg = "承認者：" & approverCount & "名　代理承認者：" & proxyCount & "名"
                    cboItiranCombo.AddList(strMsg, "2")
                Case 17 '承認設定項目(発注)
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_NOTSET, "0")
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_CHANGE, "1")
                    If spdMaster.ActiveSheet.Cells(m_curRow, 63).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 67).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 64).Text.Trim <> "" Then proxyCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 68).Text.Trim <> "" Then proxyCount += 1
                    If approverCount = 0 Then Exit Select
                    strMsg = "承認者：" & approverCount & "名　代理承認者：" & proxyCount & "名"
                    cboItiranCombo.AddList(strMsg, "2")
                Case 19 '承認設定項目(仕入)
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_NOTSET, "0")
                    cboItiranCombo.AddList(C_APPROVAL_COMBO_CHANGE, "1")
                    If spdMaster.ActiveSheet.Cells(m_curRow, 73).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 77).Text.Trim <> "" Then approverCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 74).Text.Trim <> "" Then proxyCount += 1
                    If spdMaster.ActiveSheet.Cells(m_curRow, 78).Text.Trim <> "" Then proxyCount += 1
                    If approverCount = 0 Then Exit Select
                    strMsg = "承認者：" & approverCount & "名　代理承認者：" & proxyCount & "名"
                    cboItiranCombo.AddList(strMsg, "2")
                Case 24 '使用区分
                    ' The usage-category list comes from MDL_M29_Main.m_listSiyoKbn and is added
                    ' below, with each value stored in the item's Tag.
                    vlist = MDL_M29_Main.m_listSiyoKbn
                Case Else

            End Select

            If vlist IsNot Nothing Then
                For i = 0 To vlist.Count - 1
                    cboItiranCombo.Items.Add(New ListItem(New SubItem(vlist(i).nm, "", ContentAlignment.MiddleLeft, False, True)))
                    cboItiranCombo.Items(cboItiranCombo.Items.Count - 1).Tag = vlist(i).value
                Next
            End If

            ' As in SetItiranCboListBuka, the text of the cell left of PI_Col is passed to pick
            ' the current entry.
            Call FK04.FK04_GetComboSelectIndex(cboItiranCombo, spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERR_MES = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
            Exit Sub

        Finally
            If WW_ERR_MES <> "" Then
                MessageBox.Show(WW_ERR_MES, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region
#Region "マスタチェック用検索ボタン押下時"
    ''' <summary>
    ''' Routes KeyDown from every in-grid editor and the list combo to FncItiranKeyDown. The Boolean
    ''' it returns is discarded; the effect reaches the editor through e.Handled.
    ''' </summary>
    Private Sub txtJigyouCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItiranRm.KeyDown, txtItiranNm.KeyDown, txtItiranYayoiBmn.KeyDown, txtItiranBugyoBmn.KeyDown, txtItiranCd.KeyDown, txtItiranMstCd.KeyDown, cboItiranCombo.KeyDown, txtItiranTanPass.KeyDown, txtItiranBugyoBmn_i.KeyDown, txtItiranDaijinBmn.KeyDown, txtItiranAlpha.KeyDown, txtItiranStr.KeyDown
        Call FncItiranKeyDown(sender, e)
    End Sub

#End Region
    ''' <summary>
    ''' Tab is a dialog key, so it is caught here at form level rather than in the editors' KeyDown
    ''' handler.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean

        ' Grid editors are recognised by name: any active control whose name starts with txtItiran
        ' or cboItiran.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or
            Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                ' Focus moves to the next tab-stop control after spdMaster, wrapping round, so Tab
                ' leaves the grid instead of stepping to a control placed after the editor.
                ' Returning True stops further processing of the key.
                Me.SelectNextControl(spdMaster, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function
    ''' <summary>'
    ''' Enter(矢印)キー押下処理
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        ' Moves the floating editor between grid cells, starting from m_curRow and m_curCol. A
        ' move happens only when no Ctrl, Alt or Shift is held; every path that declines a move
        ' leaves e.Handled False, so the editor handles the key itself.
        Dim WW_ERR_MES As String = ""
        Dim Wrow As Integer
        Dim Wcol As Integer
        Try
            'ポップアップ中の場合、処理終了
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
                ' While the control's drop-down is open, the keys are left to the list, so arrows
                ' and Enter move within it instead of leaving the cell.
                Exit Try
            End If

            Select Case e.KeyCode
                Case Keys.Enter
                    If e.Control = False AndAlso
                        e.Alt = False AndAlso
                        e.Shift = False Then

                        ' Setting Handled stops the editor from also acting on Enter.
                        e.Handled = True

                        Call HideEditor(True)
                        ' SubSearchNextCell chooses the next cell from the current one and is
                        ' expected to return it in Wrow and Wcol. Unlike the arrow cases, no
                        ' bounds check is made here.
                        Call SpdComm.SubSearchNextCell(spdMaster.ActiveSheet, m_curRow, m_curCol, Wrow, Wcol)
                        Call ShowEditor(Wrow, Wcol)
                    End If
                Case Keys.Up
                    If e.Control = False AndAlso
                        e.Alt = False AndAlso
                        e.Shift = False Then

                        '上移動
                        If m_curRow = 0 Then
                            ' On the first row the key is not handled, so the editor keeps its own
                            ' Up behaviour.
                            Exit Try
                        End If

                        '矢印キーで発生する移動をキャンセル
                        e.Handled = True

                        ' The current editor is hidden before the target cell is activated and its
                        ' editor shown; Up and Down keep the same column.
                        Call HideEditor(True)

                        Wrow = m_curRow - 1
                        Wcol = m_curCol
                        spdMaster.ActiveSheet.SetActiveCell(Wrow, Wcol)
                        Call ShowEditor(Wrow, Wcol)

                    End If

                Case Keys.Down
                    If e.Control = False AndAlso
                        e.Alt = False AndAlso
                        e.Shift = False Then
                        '下移動
                        If m_curRow = spdMaster.ActiveSheet.RowCount - 1 Then
                            ' The last row is RowCount - 1; Down there is left to the editor.
                            Exit Try
                        End If

                        '矢印キーで発生する移動をキャンセル
                        e.Handled = True
                        Call HideEditor(True)

                        Wrow = m_curRow + 1
                        Wcol = m_curCol
                        spdMaster.ActiveSheet.SetActiveCell(Wrow, Wcol)
                        Call ShowEditor(Wrow, Wcol)

                    End If

                Case Keys.Left
                    If e.Control = False AndAlso
                        e.Alt = False AndAlso
                        e.Shift = False Then

                        '左移動
                        If m_curCol = 0 Then
                            Exit Try
                        End If

                        ' In a GcTextBox, Left leaves the cell only when the caret is at position
                        ' 0 with nothing selected; otherwise it moves the caret inside the text.
                        ' Other editors, such as the combo, leave at once.
                        If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim objTxt As GrapeCity.Win.Editors.GcTextBox = sender
                            If objTxt.SelectionStart <> 0 Or objTxt.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        End If

                        '矢印キーで発生する移動をキャンセル
                        e.Handled = True

                        Call HideEditor(True)

                        Wrow = m_curRow
                        ''# 非表示列(必須設定 0に設定されている列は表示列とはみなされない為)を加味した表示列を求める #
                        Wcol = m_curCol
                        ' Scans left for the nearest visible column. From column 5 with column 4
                        ' hidden and 3 visible, Wcol becomes 3; if no column to the left is
                        ' visible, Wcol stays at m_curCol and the same cell's editor is shown
                        ' again.
                        For i As Integer = m_curCol - 1 To 0 Step -1
                            If spdMaster.ActiveSheet.Columns(i).Visible Then
                                Wcol = i
                                Exit For
                            End If
                        Next

                        spdMaster.ActiveSheet.SetActiveCell(Wrow, Wcol)
                        Call ShowEditor(Wrow, Wcol)

                    End If

                Case Keys.Right
                    If e.Control = False AndAlso
                        e.Alt = False AndAlso
                        e.Shift = False Then

                        '右移動
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If


                        If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim objTxt As GrapeCity.Win.Editors.GcTextBox = sender
                            ' Right mirrors Left: the caret must sit at position Text.Length with
                            ' no selection.
                            If objTxt.SelectionStart <> objTxt.Text.Length Or objTxt.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        End If

                        '矢印キーで発生する移動をキャンセル
                        e.Handled = True

                        Call HideEditor(True)

                        Wrow = m_curRow
                        Wcol = m_curCol
                        ''# 非表示列(必須設定 0に設定されている列は表示列とはみなされない為)を加味した表示列を求める #
                        For i As Integer = m_curCol + 1 To spdMaster.ActiveSheet.Columns.Count - 1 Step 1
                            If spdMaster.ActiveSheet.Columns(i).Visible Then
                                Wcol = i
                                Exit For
                            End If
                        Next

                        spdMaster.ActiveSheet.SetActiveCell(Wrow, Wcol)
                        Call ShowEditor(Wrow, Wcol)

                    End If

                Case Keys.Home
                    If e.Control = False AndAlso
                        e.Alt = False AndAlso
                        e.Shift = False Then

                        '左移動
                        If m_curCol = 0 Then
                            Exit Try
                        End If

                        ' Home and End also test GcNumber editors, using the same caret rule as
                        ' GcTextBox.
                        If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim objTxt As GrapeCity.Win.Editors.GcTextBox = sender
                            If objTxt.SelectionStart = 0 And objTxt.SelectionLength = 0 Then
                                '継続
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then
                            Dim objNum As GrapeCity.Win.Editors.GcNumber = sender
                            If objNum.SelectionStart <> 0 Or objNum.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        End If

                        '矢印キーで発生する移動をキャンセル
                        e.Handled = True

                        Call HideEditor(True)

                        ' Home jumps to column m_delCol in the same row; unlike the arrow keys, it
                        ' calls ShowEditor without SetActiveCell.
                        Wrow = m_curRow
                        Wcol = m_delCol
                        Call ShowEditor(Wrow, Wcol)

                    End If


                Case Keys.End
                    If e.Control = False AndAlso
                        e.Alt = False AndAlso
                        e.Shift = False Then

                        '右移動
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If


                        If TypeOf (sender) Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim objTxt As GrapeCity.Win.Editors.GcTextBox = sender
                            If objTxt.SelectionStart = objTxt.Text.Length And objTxt.SelectionLength = 0 Then
                                '継続
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is GrapeCity.Win.Editors.GcNumber Then
                            Dim objNum As GrapeCity.Win.Editors.GcNumber = sender
                            If objNum.SelectionStart <> objNum.Text.Length Or objNum.SelectionLength <> 0 Then
                                Exit Try
                            End If
                        End If

                        '矢印キーで発生する移動をキャンセル
                        e.Handled = True

                        Call HideEditor(True)

                        Wrow = m_curRow
                        ' End jumps to column m_cnterCol in the same row, again without
                        ' SetActiveCell.
                        Wcol = m_cnterCol
                        Call ShowEditor(Wrow, Wcol)

                    End If
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERR_MES = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
            Exit Try

        Finally
            If WW_ERR_MES <> "" Then
                MessageBox.Show(WW_ERR_MES, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' The result is e.Handled, which is True only when a move took the key.
        Return e.Handled
    End Function

    ''' <summary>
    ''' When a lookup picks a value in the master-code editor while column 2 of the 部課 or 担当者 sheet
    ''' is being edited, column 3 of that row receives the editor's m_Rm. On the Division sheet and
    ''' in other columns, nothing is written.
    ''' </summary>
    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtItiranMstCd.SansyoSelected
        With spdMaster.ActiveSheet
            Select Case m_curSht

                Case StaffRegistrationForm.SheetKind.Buka
                    Select Case m_curCol
                        Case 2
                            .Cells(m_curRow, 3).Text = txtItiranMstCd.m_Rm
                    End Select

                Case StaffRegistrationForm.SheetKind.Tanto
                    Select Case m_curCol
                        Case 2
                            .Cells(m_curRow, 3).Text = txtItiranMstCd.m_Rm
                    End Select

                Case StaffRegistrationForm.SheetKind.Division


            End Select
        End With
    End Sub

    ''' <summary>
    ''' Saves the active sheet. The form is locked with a wait cursor and the progress animation,
    ''' the sheet-specific check runs, and only a non-negative result starts bgWorkerKousin.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        Dim WW_ERR_MES As String = ""
        Dim WW_AniRunning As Boolean = False

        Try
            ' The open grid editor is hidden before the form is locked and the checks run.
            Call HideEditor(True)

            Me.lblSetumei.Text = ""

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Call Ani_ProgressRev1.StartDsp()
            Select Case m_curSht
                Case StaffRegistrationForm.SheetKind.Division
                    ' A negative check result exits here; Finally then restores the form, cursor
                    ' and animation because WW_AniRunning is still False.
                    If Me.FncErrCheckJigyou() < 0 Then Exit Sub
                Case StaffRegistrationForm.SheetKind.Buka
                    If Me.FncErrCheckBuka() < 0 Then Exit Sub
                Case StaffRegistrationForm.SheetKind.Tanto
                    If Me.FncErrCheckTanto() < 0 Then Exit Sub
            End Select
            ' The flag is set before the worker starts, so Finally leaves the form disabled and
            ' the animation running after this method returns.
            WW_AniRunning = True
            Call bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ERR_MES = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
            Exit Sub

        Finally
            If WW_ERR_MES <> "" Then
                MessageBox.Show(WW_ERR_MES, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If WW_AniRunning = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Call Ani_ProgressRev1.EndDsp()
            End If
        End Try

    End Sub

End Class
