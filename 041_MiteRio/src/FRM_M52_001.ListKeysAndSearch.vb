' Lets the user edit a product grid (spdMaster) in place through overlay editor controls. It fills
' the overlay combo for the chosen cell, turns unmodified navigation keys in those editors into
' moves between grid cells, and copies a reference lookup's name into a nearby cell. It also
' starts a background reload of the list. m_curRow and m_curCol are the shared state:
' SetItiranCboList records the cell being edited, and the key and lookup handlers read it.
' FncShowItiran clears the grid, disables the form and starts bgWorkerHyoji. Its DoWork builds the
' search conditions on the UI thread, then calls GetHin into m_hinData.
Option Explicit On
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Friend Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Fills cboItiranCombo with the choices for the grid cell at PI_Row, PI_Col. Column 10 copies
    ''' the text and tag of every cboJigyou item. Each other listed column takes a value list (nm
    ''' shown, value kept). Any other column leaves the combo empty.
    ''' </summary>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim ErrMsg As String = ""

        Dim listSub As List(Of MstDef.gtypValList) = Nothing
        Dim k As Integer

        Try
            ' The position is stored before anything can fail, so later key navigation and lookup
            ' handlers act on this cell even if filling the list throws.
            m_curCol = PI_Col
            m_curRow = PI_Row

            '変更リスト内容解除
            cboItiranCombo.Items.Clear()

            ' Column 10 adds its items directly and leaves listSub as Nothing, so the shared loop
            ' below adds nothing more for it.
            Select Case m_curCol
                Case 10
                    '事業所コンボ
                    For k = 0 To cboJigyou.Items.Count - 1 Step 1
                        cboItiranCombo.AddList(cboJigyou.Items.Item(k).Text, cboJigyou.Items.Item(k).Tag)
                    Next k

                Case 13
                    '在庫要否
                    listSub = m_listZaikoYouhi

                Case 38
                    '課税売上
                    listSub = m_listKazeiUri

                Case 40
                    '課税仕入
                    listSub = m_listKazeiSir

                Case 42
                    '普通計算単位
                    listSub = m_listHinSyuHtu

                Case 44
                    '仕入計算単位
                    listSub = m_listHinSyuSir

                Case 46
                    '受注計算単位
                    listSub = m_listHinSyuJyu

                Case 48
                    '売上計算単位
                    listSub = m_listHinSyuUri

                Case 50
                    '入出庫計算単位
                    listSub = m_listHinSyuNsk

                Case 52
                    '生産計算単位
                    listSub = m_listHinSyuPrd

                Case 59
                    '金額端数フラグ
                    listSub = m_listKngHsuFl

                Case 61
                    '掛率要否
                    listSub = m_listKakerituYouhi

                Case 63
                    '棚卸区分
                    listSub = m_listTanaHou

                Case 65
                    '原価区分
                    listSub = m_listGenkaHou

                Case 67
                    '予定数要否
                    listSub = m_listYoteiSurYouhi

                Case 70
                    '単価
                    listSub = m_listTankaFl

                Case 103
                    '使用区分
                    listSub = m_listSiyoKbn

                Case Else

            End Select

            ' listSub is Nothing for column 10 and for unlisted columns; only the value-list
            ' columns pass this test.
            If listSub IsNot Nothing Then
                For k = 0 To listSub.Count - 1 Step 1
                    cboItiranCombo.AddList(listSub.Item(k).nm, listSub.Item(k).value)
                Next k
            End If

            ' The initial selection is looked up from the text of the cell one column to the left.
            ' For example, editing column 13 uses the text in column 12.
            FK04_GetComboSelectIndex(cboItiranCombo, spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message names this class
            ' and method under the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' The warning appears only when the Catch block filled ErrMsg; a successful run shows
            ' nothing.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves every list editor control, including the numeric box's KeyDownArrow
    ''' event, so all of them share the navigation rules in FncItiranKeyDown.
    ''' </summary>
    Private Sub txtJigyouCd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItiranMstCd.KeyDown, txtItiranStr.KeyDown, txtItiranCd.KeyDown, txtItiranNum.KeyDown, txtItiranNum.KeyDownArrow, txtItiranDate.KeyDown, cboItiranCombo.KeyDown, cboItiranTaniNm.KeyDown, txtItiranBugyoHjo.KeyDown, txtItiranYayoiHjo.KeyDown, txtItiranBugyoKmk.KeyDown, txtItiranDaijinHjo.KeyDown, txtItiranDaijinKmk.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' When the focused control's name starts with txtItiran or cboItiran, Tab moves focus to the
    ''' control after spdMaster in tab order, instead of stepping through the overlay editors.
    ''' Returning True consumes the key; every other key and control falls through to the base
    ''' behaviour.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                Me.SelectNextControl(Me.spdMaster, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

    ''' <summary>
    ''' Handles unmodified Enter, arrow, Home and End keys from an overlay editor. Each move hides
    ''' the editor, works out the target cell and shows the editor there. The result is e.Handled,
    ''' which stays False whenever the key is left to the control.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        Dim ErrMsg As String = ""
        Dim w_intRow As Integer
        Dim w_intCol As Integer
        Dim i As Integer

        Try

            ' While a dropdown list is open, the keys belong to the list, so arrows and Enter
            ' change the selection rather than the cell.
            If GetCustomControlIsDroppedDown(sender) = True Then Exit Try  'ドロップダウン表示中は制御をしない

            Select Case e.KeyCode
                Case Keys.Enter
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        e.Handled = True

                        HideEditor(True)

                        ' SubSearchNextCell writes the target row and column back through w_intRow
                        ' and w_intCol, starting from the current cell.
                        Call SubSearchNextCell(Me.spdMaster.ActiveSheet, m_curRow, m_curCol, w_intRow, w_intCol)

                        ShowEditor(w_intRow, w_intCol)
                    End If

                Case Keys.Up
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the first row there is nowhere to go. Exit Try leaves e.Handled
                        ' False, so the control keeps the key.
                        If m_curRow = 0 Then Exit Try
                        e.Handled = True

                        HideEditor(True)

                        w_intRow = m_curRow - 1
                        w_intCol = m_curCol

                        ShowEditor(w_intRow, w_intCol)
                    End If

                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the last row Down is likewise left to the control.
                        If m_curRow = Me.spdMaster.ActiveSheet.RowCount - 1 Then Exit Try
                        e.Handled = True

                        HideEditor(True)

                        w_intRow = m_curRow + 1
                        w_intCol = m_curCol

                        ShowEditor(w_intRow, w_intCol)
                    End If

                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then Exit Try

                        ' In a text or number box, Left leaves the cell only when the caret is at
                        ' position 0 with nothing selected; otherwise it just moves the caret.
                        ' Other senders, such as combos, move at once.
                        If TypeOf (sender) Is GcTextBox Then
                            Dim w_obj As GcTextBox = CType(sender, GcTextBox)
                            If w_obj.SelectionStart <> 0 Or w_obj.SelectionLength <> 0 Then Exit Try
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim w_obj As GcNumber = CType(sender, GcNumber)
                            If w_obj.SelectionStart <> 0 Or w_obj.SelectionLength <> 0 Then Exit Try
                        End If

                        e.Handled = True

                        HideEditor(True)

                        w_intRow = m_curRow
                        w_intCol = m_curCol

                        ' Scans left for the nearest visible column. For example, from column 12
                        ' with column 11 hidden and column 10 visible, the target is 10. If none
                        ' is visible, w_intCol stays m_curCol and the editor reopens in the same
                        ' cell.
                        For i = m_curCol - 1 To 0 Step -1
                            If Me.spdMaster.ActiveSheet.Columns(i).Visible = True Then
                                w_intCol = i
                                Exit For
                            End If
                        Next

                        ShowEditor(w_intRow, w_intCol)
                    End If

                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = Me.spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try

                        If TypeOf (sender) Is GcTextBox Then
                            Dim w_obj As GcTextBox = CType(sender, GcTextBox)
                            ' Right mirrors Left: the caret must sit after the last character with
                            ' no selection before the move to the next cell.
                            If w_obj.SelectionStart <> w_obj.Text.Length Or w_obj.SelectionLength <> 0 Then Exit Try
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim w_obj As GcNumber = CType(sender, GcNumber)
                            If w_obj.SelectionStart <> w_obj.Text.Length Or w_obj.SelectionLength <> 0 Then Exit Try
                        End If

                        e.Handled = True

                        HideEditor(True)

                        w_intRow = m_curRow
                        w_intCol = m_curCol

                        ' Scans right for the nearest visible column; if there is none, the editor
                        ' reopens on the current cell.
                        For i = m_curCol + 1 To Me.spdMaster.ActiveSheet.Columns.Count - 1 Step 1
                            If Me.spdMaster.ActiveSheet.Columns(i).Visible = True Then
                                w_intCol = i
                                Exit For
                            End If
                        Next

                        ShowEditor(w_intRow, w_intCol)
                    End If

                Case Keys.Home
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then Exit Try

                        If TypeOf (sender) Is GcTextBox Then
                            Dim w_obj As GcTextBox = CType(sender, GcTextBox)
                            If w_obj.SelectionStart <> 0 Or w_obj.SelectionLength <> 0 Then Exit Try
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim w_obj As GcNumber = CType(sender, GcNumber)
                            If w_obj.SelectionStart <> 0 Or w_obj.SelectionLength <> 0 Then Exit Try
                        End If

                        e.Handled = True

                        HideEditor(True)

                        w_intRow = m_curRow
                        ' Home jumps to column 2 of the same row, whatever that column's
                        ' visibility.
                        w_intCol = 2

                        ShowEditor(w_intRow, w_intCol)
                    End If

                Case Keys.End
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = Me.spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try

                        If TypeOf (sender) Is GcTextBox Then
                            Dim w_obj As GcTextBox = CType(sender, GcTextBox)
                            If w_obj.SelectionStart <> w_obj.Text.Length Or w_obj.SelectionLength <> 0 Then Exit Try
                        ElseIf TypeOf (sender) Is GcNumber Then
                            Dim w_obj As GcNumber = CType(sender, GcNumber)
                            If w_obj.SelectionStart <> w_obj.Text.Length Or w_obj.SelectionLength <> 0 Then Exit Try
                        End If

                        e.Handled = True

                        HideEditor(True)

                        w_intRow = m_curRow
                        ' End jumps to column 108 of the same row, with the same caret-at-end
                        ' condition as Right.
                        w_intCol = 108

                        ShowEditor(w_intRow, w_intCol)
                    End If

            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' False when the key was not consumed, or when an exception occurred before e.Handled was
        ' set.
        Return e.Handled
    End Function

    ''' <summary>
    ''' When the reference lookup in txtItiranMstCd picks a code, its m_Rm text is written by
    ''' column. Column 14 writes to 15, 71 to 72 and 73 to 74. Columns 16 to 26 (even numbers)
    ''' overwrite the current cell itself. Other columns write nothing.
    ''' </summary>
    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtItiranMstCd.SansyoSelected

        With spdMaster.ActiveSheet
            Select Case m_curCol
                Case 14
                    .Cells(m_curRow, 15).Text = txtItiranMstCd.m_Rm
                Case 16, 18, 20, 22, 24, 26
                    .Cells(m_curRow, m_curCol).Text = txtItiranMstCd.m_Rm
                Case 71
                    .Cells(m_curRow, 72).Text = txtItiranMstCd.m_Rm
                Case 73
                    .Cells(m_curRow, 74).Text = txtItiranMstCd.m_Rm
                Case Else

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Returns -255 unless the background load was started, and 0 once it was. Choosing No at the
    ''' discard prompt returns -255 without an error message.
    ''' </summary>
    Private Function FncShowItiran() As Integer
        Dim ErrMsg As String = ""
        FncShowItiran = -255

        Try

            ' An enabled F5 button is taken as unsaved input. AndAlso shows the discard prompt
            ' only in that case; No reopens the editor on the active cell and stops here.
            If btnF5.Enabled = True AndAlso
                MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                ShowEditor(Me.spdMaster.ActiveSheet.ActiveRowIndex, Me.spdMaster.ActiveSheet.ActiveColumnIndex)
                Exit Try
            End If

            FK01_WriteOpeLog("一覧表示", "事業所コード: " & cboItiranJigyou.Text)

            HideEditor(True)

            Me.lblSetumei.Text = ""
            ' The form stays disabled with a wait cursor and progress animation while the worker
            ' runs. This blocks edits and a second RunWorkerAsync, which throws if the worker is
            ' still busy.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' Rows are cleared before the worker starts, so the grid never shows the previous
            ' result beside the new load.
            Me.spdMaster.ActiveSheet.RowCount = 0

            bgWorkerHyoji.RunWorkerAsync()

            FncShowItiran = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

            ' If starting fails, the busy state set above is undone here before the warning and
            ' the switch to InitErr mode.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs on the worker thread. Reading the search controls is marshalled to the UI thread
    ''' through Me.Invoke, and GetHin then runs on the worker thread. e.Result stays -255 unless
    ''' GetHin succeeds.
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        Dim ErrMsg As String = ""

        Try
            e.Result = -255

            Me.Invoke(New System.Windows.Forms.MethodInvoker(Sub()
            With MDL_M52_Main.m_clsHin.m_Joken
                ' The shared condition object is reset first, so no filter from an earlier search
                ' carries over.
                .Initialize()

                ' All is the default. The usage checkboxes below replace it only when one or both
                ' are checked.
                .SiyoKbn = MstDef.defFindSiyoKbn.All

                .HinBnrCd1 = txtFindHinBnrCd1.Text
                .HinBnrCd2 = txtFindHinBnrCd2.Text
                .HinBnrCd3 = txtFindHinBnrCd3.Text
                .HinBnrCd4 = txtFindHinBnrCd4.Text
                .HinBnrCd5 = txtFindHinBnrCd5.Text
                .HinBnrCd6 = txtFindHinBnrCd6.Text
                .SirskCd = txtFindSirskCd.Text
                .SoukoCd = txtFindSoukoCd.Text

                ' Both stock boxes mean All, one box picks Need or NotNeed, and neither leaves the
                ' value Initialize set.
                If chkFindZaikoYou.Checked = True And chkFindZaikoHi.Checked = True Then
                    .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.All
                ElseIf chkFindZaikoYou.Checked = True Then
                    .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.Need
                ElseIf chkFindZaikoHi.Checked = True Then
                    .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.NotNeed
                End If

                ' The two structure boxes add 1 and 2 to KouseiFl, so checking both adds 3.
                If chkFindKoseiIppan.Checked = True Then .KouseiFl += 1
                If chkFindKoseiKansei.Checked = True Then .KouseiFl += 2

                If chkFindSiyoOn.Checked = True And chkFindSiyoOff.Checked = True Then
                    .SiyoKbn = MstDef.defFindSiyoKbn.All
                ElseIf chkFindSiyoOn.Checked = True Then
                    .SiyoKbn = MstDef.defFindSiyoKbn.SiyoOn
                ElseIf chkFindSiyoOff.Checked = True Then
                    .SiyoKbn = MstDef.defFindSiyoKbn.SiyoOff
                End If

                .TukaCd = txtFindTukaCd.Text

                ' The office code is set only when the selected item's Tag is not blank; otherwise
                ' JigyouCd keeps its initialized value.
                If CStr(cboItiranJigyou.SelectedItem.Tag).Trim <> "" Then .JigyouCd = CStr(cboItiranJigyou.SelectedItem.Tag)

                ' The trim is written back to the text box, so the user also sees the trimmed
                ' text.
                txtJoken.Text = Trim(txtJoken.Text)

                ' Blank text sets no pattern. Otherwise the radio buttons choose a code, Km or
                ' name match, with name as the fallback.
                If txtJoken.Text <> "" Then
                    If radSearchCd.Checked = True Then
                        .Cd_Like = txtJoken.Text
                    ElseIf radSearchKm.Checked = True Then
                        .Km_Like = txtJoken.Text
                    Else
                        .Nm_Like = txtJoken.Text
                    End If
                End If

            End With
                                                             End Sub))

            ' A negative return leaves e.Result at -255. Any message GetHin put in ErrMsg is shown
            ' by the Finally block.
            If MDL_M52_Main.m_clsHin.GetHin(m_hinData, ErrMsg) < 0 Then
                Exit Try
            End If

            e.Result = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged
    End Sub

End Class
