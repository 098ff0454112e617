' Floats one editor control over the spread grid so that approval rows can be edited in place.
' Entering a cell runs ShowEditor. It uses SetEditor to pick the editor (the approval combo for
' column 1, the mail button for column 2), syncs it through CellUpdateFromEditor, and places it
' over the cell rectangle. Leaving a cell runs HideEditor, which writes the editor back to the
' grid and clears it. The handlers share m_curRow, m_curCol, m_curEditor and m_SpdMouseDownFlg,
' along with the per-row Mail_Atesaki/Mail_Kenmei/Mail_Honbun arrays that decide whether column 2
' reads "宛先 有" or "宛先 無". Scrolling and resizing re-place the editor through ResizeEditor, and
' focus handlers on the grid, search fields and function keys put a help text in lblSetumei.
Partial Public Class FRM_F81_001
    Inherits MiteRio.FRM_COM01_001

    'ｸﾞﾘｯﾄﾞイベント
#Region "ｸﾞﾘｯﾄﾞイベントEpEXCEL"
    ''' <summary>
    ''' When the combo closes, the mail button in column 2 becomes usable if the grid's column 1
    ''' already reads 承認 or 差戻, or if the item just picked carries Tag 4 or 2. Both sources are
    ''' checked because column 1 is only rewritten later, in CellUpdateFromEditor. For example,
    ''' picking the blank item (Tag 0) on a row whose column 1 is still empty takes the Else branch,
    ''' which releases the mail entries and locks the button.
    ''' </summary>
    Private Sub cboApproval_DropDownClosed(sender As Object, e As EventArgs) Handles cboApproval.DropDownClosed
        '承認を選択した場合、差戻のみ選択に切替わった場合
        '宛先に入力が有れば有を設定された場合は、メール内容のクリア
        If SpdComm.GetCellValue_String(spd1_Main, m_curRow, 1) = "承認" OrElse
           SpdComm.GetCellValue_String(spd1_Main, m_curRow, 1) = "差戻" OrElse
           CType(cboApproval.SelectedItem.Tag, Integer) = 4 OrElse
           CType(cboApproval.SelectedItem.Tag, Integer) = 2 Then
            SpdComm.SetCellState(spd1.ActiveSheet, m_curRow, 2, m_curRow, 2, SpdComm.genmCellState.Editable_NoSkip) 'ボタンを操作可に
            ' The button label depends only on whether the row's Mail_Atesaki entry is non-empty,
            ' not on the subject or body.
            If Not Mail_Atesaki(m_curRow) = "" Then
                SpdComm.SetCellValue_String(spd1_Main, m_curRow, 2, "宛先 有") 'ボタンに有をセット
            Else
                SpdComm.SetCellValue_String(spd1_Main, m_curRow, 2, "宛先 無") 'ボタンに無をセット
            End If
        Else
            ' Passes the row's recipient, subject and body entries, the row index and the
            ' displayed text of column 1.
            ReleaseMailBody(Mail_Atesaki(m_curRow), Mail_Kenmei(m_curRow), Mail_Honbun(m_curRow), m_curRow, Me.spd1.ActiveSheet.Cells(m_curRow, 1, m_curRow, 1).Text)
            SpdComm.SetCellState(spd1.ActiveSheet, m_curRow, 2, m_curRow, 2, SpdComm.genmCellState.UnEditable_Skip) 'ボタンを操作不可に

        End If

    End Sub
    ''' <summary>
    ''' While the list is dropped down, or once another handler has marked the key handled, the key
    ''' stays with the combo so it moves within the list. Otherwise it goes to the shared grid key
    ''' handling in FncItiranKeyDown.
    ''' </summary>
    Private Sub cboApproval_KeyDown(sender As Object, e As KeyEventArgs) Handles cboApproval.KeyDown

        If CtlDef.GetCustomControlIsDroppedDown(sender) Then
            '処理を行わない
        Else
            If e.Handled Then
                '処理を行わない
            Else
                FncItiranKeyDown(sender, e)
            End If
        End If

    End Sub

    ''' <summary>
    ''' A column width change moves the current cell's rectangle, so the floating editor must follow
    ''' it.
    ''' </summary>
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        ResizeEditor()
    End Sub
    ''' <summary>
    ''' Same as for column widths: a row height change shifts the cell rectangle under the editor.
    ''' </summary>
    Private Sub spd1_RowHeightChanged(sender As Object, e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spd1.RowHeightChanged
        ResizeEditor()
    End Sub
    '表示フォーカス
    Private Sub spd1_Enter(sender As Object, e As System.EventArgs) Handles spd1.Enter
        ' m_SpdMouseDownFlg is True only when a mouse press on the grid caused this focus. A
        ' keyboard entry hands focus straight to a visible, enabled editor, while a click leaves
        ' focus on the grid so the click can pick a cell.
        If m_SpdMouseDownFlg = False AndAlso m_curEditor IsNot Nothing AndAlso m_curEditor.Visible AndAlso m_curEditor.Enabled Then
            Me.ActiveControl = m_curEditor
        End If
        ' Reset after use so that the next entry into the grid is judged on its own.
        m_SpdMouseDownFlg = False
        ShowSetumei(m_curRow, m_curCol)
    End Sub
    '更新フォーカス
    Private Sub spd1_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell
        ' Clears any pending mouse flag so a later spd1_Enter is not mistaken for a click, then
        ' builds the editor for the new cell.
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column)
    End Sub
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub
    ''' <summary>
    ''' The editor is written back and hidden before the active cell moves, so its value lands in
    ''' the row it was opened on.
    ''' </summary>
    Private Sub spd1_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        m_SpdMouseDownFlg = False
        HideEditor()

    End Sub
    Private Sub spd1_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd1.LeftChange
        '項目をスクロールした時

        If m_curEditor IsNot Nothing Then
            ' Frozen columns do not move on horizontal scroll, so the editor needs re-placing only
            ' when it sits in a scrolling column.
            If m_curCol >= spd1.ActiveSheet.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If

    End Sub
    Private Sub spd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spd1.MouseDown
        ' Consumed and cleared by spd1_Enter or the cell enter/leave handlers.
        m_SpdMouseDownFlg = True
    End Sub
    Private Sub spd1_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spd1.TopChange
        '明細スクロールした時データ更新するために作成

        If m_curEditor IsNot Nothing Then
            ' Same rule for vertical scrolling: rows above FrozenRowCount stay put, so their
            ' editor needs no re-placing.
            If m_curRow >= spd1.ActiveSheet.FrozenRowCount Then
                ResizeEditor()
            End If
        End If

    End Sub


    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim TMP_ERRSTR As String = ""                'エラーメッセージ用

        Try

            ' Rejects positions outside the sheet, such as a row of -1 when there is no active
            ' cell, before any state changes.
            If PI_Row < 0 Or spd1.ActiveSheet.RowCount <= PI_Row Or
                PI_Col < 0 Or spd1.ActiveSheet.ColumnCount <= PI_Col Then Exit Sub

            '指定された行・列位置の状態
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                ' The help label is refreshed only when the position actually changes, not when
                ' the same cell is re-shown after scrolling.
                m_curCol = PI_Col
                m_curRow = PI_Row
                ShowSetumei(PI_Row, PI_Col)
            End If

            ' Cleared before SetEditor runs. If the user lacks update rights (m_kengenUpd False),
            ' or the cell is not editable, no editor remains and Finally returns focus to the
            ' grid.
            m_curEditor = Nothing 'NULLを入れておく
            ' ｸﾞﾘｯﾄﾞ側のセル状態 設定
            Me.spd1.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            Me.spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest) '表示位置調整

            '更新権限なし
            If Not MDL_F81_Main.m_kengenUpd Then Exit Sub

            'エディター種類セット
            Call SetEditor(PI_Row)

            'エディターのサイズ位置設定
            If m_curEditor IsNot Nothing Then
                '初期データセット
                CellUpdateFromEditor()

                'サイズ・位置設定
                Dim tmpCellRect As Rectangle = SpdComm.GetCellRectangle(spd1, spd1.ActiveSheet, PI_Row, PI_Col)
                ' The mail button covers the whole cell with a 1-pixel offset, and other editors
                ' are inset by 4 pixels. Example: a cell at Left 100, Top 40, 80×20 puts the
                ' button at (101,41) sized 80×20 and the combo at (104,44) sized 76×16.
                If m_curEditor.Text = "宛先 無" Or m_curEditor.Text = "宛先 有" Then
                    m_curEditor.Top = tmpCellRect.Top + 1
                    m_curEditor.Left = tmpCellRect.Left + 1
                    m_curEditor.Width = tmpCellRect.Width
                    m_curEditor.Height = tmpCellRect.Height
                Else
                    m_curEditor.Top = tmpCellRect.Top + 4
                    m_curEditor.Left = tmpCellRect.Left + 4
                    m_curEditor.Width = tmpCellRect.Width - 4
                    m_curEditor.Height = tmpCellRect.Height - 4
                End If

                '再表示
                m_curEditor.BringToFront()
                m_curEditor.Show()

                'フォーカスセット
                Me.ActiveControl = m_curEditor
                Me.ActiveControl.Focus()

            End If

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' Frame 0 of a StackTrace taken here is this method, so the message names the
            ' exception text, the declaring type and this method.
            TMP_ERRSTR = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name
        Finally

            ' The error is shown from Finally, after the work has stopped. Finally also always
            ' leaves focus on the editor if one exists, or else on the grid.
            If TMP_ERRSTR <> "" Then
                MessageBox.Show(TMP_ERRSTR, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

            'フォーカスセット
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spd1
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Called after scrolling or resizing, so the cell may have left the visible area. A Left or
    ''' Top of 0 or less is treated as off-screen.
    ''' </summary>
    Private Sub ResizeEditor()
        Dim tmpCellRect As Rectangle = SpdComm.GetCellRectangle(spd1, spd1.ActiveSheet, m_curRow, m_curCol)

        '範囲に入っていない場合、エディタを非表示にする
        If tmpCellRect.Left <= 0 Or tmpCellRect.Top <= 0 Then
            ' HideEditor writes the value back before hiding, so scrolling a cell out of view
            ' keeps its edit.
            HideEditor()
            Exit Sub
        End If

        '編集ボックスを隠している場合、再表示する
        If m_curEditor Is Nothing Then
            ' When the cell comes back into view with no editor, ShowEditor rebuilds it, repeating
            ' the permission and editability checks.
            ShowEditor(m_curRow, m_curCol)
            Exit Sub
        End If

        '編集ﾎﾞｯｸｽのサイズ・位置設定
        m_curEditor.Top = tmpCellRect.Top + 4
        ' Unlike ShowEditor, this applies the 4-pixel inset to whichever editor is current,
        ' including the mail button.
        m_curEditor.Left = tmpCellRect.Left + 4
        m_curEditor.Width = tmpCellRect.Width - 4
        m_curEditor.Height = tmpCellRect.Height - 4

    End Sub
    ''' <summary>
    ''' Runs in two steps. First, column 2 of row PI_Row is set editable or locked, and its label
    ''' set, according to column 1. Then the editor for the current cell is chosen: the combo for
    ''' column 1, the mail button for column 2, and none for any other column or a cell that is not
    ''' editable.
    ''' </summary>
    Private Sub SetEditor(ByVal PI_Row As Integer)
        Dim TMP_DispFlg As Boolean  '編集ﾎﾞｯｸｽがTrueならＣﾘｯｸで表示

        TMP_DispFlg = False

        '承認・差戻の場合宛先を編集入力可にする
        'それ以外の場合は、宛先を編集入力不可とする
        If SpdComm.GetCellValue_String(spd1_Main, PI_Row, 1) = "承認" Or
          SpdComm.GetCellValue_String(spd1_Main, PI_Row, 1) = "差戻" Then

            ' Only 承認 and 差戻 rows may open the mail settings, and the label mirrors whether a
            ' recipient is stored for the row.
            SpdComm.SetCellState_Editable(spd1.ActiveSheet, PI_Row, 2, True) '宛先を操作可に
            If Mail_Atesaki(PI_Row) = "" Then
                spd1.ActiveSheet.Cells(PI_Row, 2).Text = "宛先 無"
            Else
                spd1.ActiveSheet.Cells(PI_Row, 2).Text = "宛先 有"
            End If
        Else
            ' Any other approval value releases the row's mail entries and locks the button.
            ReleaseMailBody(Mail_Atesaki(PI_Row), Mail_Kenmei(PI_Row), Mail_Honbun(PI_Row), PI_Row, Me.spd1.ActiveSheet.Cells(PI_Row, 1, m_curRow, 1).Text)
            SpdComm.SetCellState_Editable(spd1.ActiveSheet, PI_Row, 2, False) '宛先を操作不可に
        End If

        '操作可能時の編集項目ﾁｪｯｸ
        If Not SpdComm.GetCellState_Editable(spd1.ActiveSheet, m_curRow, m_curCol) Then
            'グレー表示の時などは、エディタを表示しない
            m_curEditor = Nothing
            ' A greyed or locked cell gets no editor, and the grid itself keeps focus.
            Exit Sub
        End If

        TMP_DispFlg = SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol)

        Select Case m_curCol
            Case 1 '承認
                m_curEditor = cboApproval
                ' SetcboApproval rebuilds the item list for this row on every entry, because the
                ' allowed choices depend on the row.
                Call SetcboApproval(m_curRow, m_curCol)
                Exit Sub

            Case 2 '宛先
                ' The button becomes the editor only when the cell is editable. Its colour,
                ' caption and cell text below are refreshed either way.
                If TMP_DispFlg Then
                    m_curEditor = btnEditor_MailText '宛先ボタン
                End If
                If Not Mail_Atesaki(PI_Row) = "" Then
                    ' A stored recipient uses the memo-on colour and "宛先 有". No recipient uses the
                    ' memo-off colour and "宛先 無".
                    btnEditor_MailText.BackColor = CtlDef.btnColorMemoOn
                    btnEditor_MailText.Text = "宛先 有"
                    SpdComm.SetCellValue_String(spd1_Main, PI_Row, 2, "宛先 有")
                Else
                    btnEditor_MailText.BackColor = CtlDef.btnColorMemoOff
                    btnEditor_MailText.Text = "宛先 無"
                    SpdComm.SetCellValue_String(spd1_Main, PI_Row, 2, "宛先 無")
                End If
                Exit Sub

        End Select

        ' Columns other than 1 and 2 have no floating editor.
        m_curEditor = Nothing

    End Sub
    ''' <summary>
    ''' Fills the approval combo from column 14 of the row. A value of 3 gives blank, 承認 (Tag 3) and
    ''' 差戻 (Tag 2), and 4 gives the same with 承認 tagged 4. Anything else gives only blank and 差戻.
    ''' The item whose Tag matches column 0 is then selected, and CellUpdateFromEditor stores the
    ''' Tag there, so the combo reopens on the saved choice. Text in column 14 that is not numeric
    ''' makes CType throw, and the error is reported in the message box.
    ''' </summary>
    Private Sub SetcboApproval(ByVal PI_Row As Integer, ByRef PI_Col As Integer)
        Dim TMP_ERRSTR As String = ""      'エラーメッセージ用
        Dim TMP_j As Integer 'カウンタ

        Dim TMP_List As List(Of MstDef.gtypValList) = Nothing
        Try
            m_curCol = PI_Col
            m_curRow = PI_Row

            ' Cleared first so that items from the previously edited row do not pile up.
            cboApproval.Items.Clear()

            Select Case m_curCol
                Case 1 '承認  
                    If CType(spd1_Main.Cells(m_curRow, 14).Text, Integer) = 3 Then
                        cboApproval.AddList(" ", 0)
                        cboApproval.AddList("承認", 3)
                        cboApproval.AddList("差戻", 2)
                    ElseIf CType(spd1_Main.Cells(m_curRow, 14).Text, Integer) = 4 Then
                        cboApproval.AddList(" ", 0)
                        cboApproval.AddList("承認", 4)
                        cboApproval.AddList("差戻", 2)
                    Else
                        cboApproval.AddList(" ", 0)
                        cboApproval.AddList("差戻", 2)
                    End If
            End Select

            If TMP_List IsNot Nothing Then
                For TMP_j = 0 To TMP_List.Count - 1
                    cboApproval.Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem(TMP_List(TMP_j).nm, "", ContentAlignment.MiddleLeft, False, True)))
                    cboApproval.Items(cboApproval.Items.Count - 1).Tag = TMP_List(TMP_j).value
                Next
            End If

            'コンボボックスセット
            FK04.FK04_GetComboSelectIndex(cboApproval, spd1_Main.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            TMP_ERRSTR = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name

        Finally

            If TMP_ERRSTR <> "" Then
                MessageBox.Show(TMP_ERRSTR, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

    End Sub
    ''' <summary>
    ''' Writes the editor's value back, moves focus to the grid, hides the editor and forgets it.
    ''' Focus is moved before Hide so that a hidden control is never left holding focus.
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim TMP_ERRSTR As String = ""      'エラーメッセージ用

        Try
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            'セルデータ更新
            CellUpdateFromEditor()
            ' Takes focus off the editor before it is hidden.
            Me.ActiveControl = spd1
            m_curEditor.Hide()

            'フォーカス設定
            If PI_SpdFocus Then Me.ActiveControl = spd1

            '初期化
            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            TMP_ERRSTR = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name

        Finally

            If TMP_ERRSTR <> "" Then
                MessageBox.Show(TMP_ERRSTR, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

    End Sub
    ''' <summary>
    ''' Syncs the approval cell with the combo, and is called both when an editor is shown and when
    ''' it is hidden. Column 0 holds the chosen item's Tag and column 1 its caption. For example, if
    ''' column 0 holds "3" and 差戻 (Tag 2) is selected, column 1 becomes 差戻, column 0 becomes "2",
    ''' the mail entries are released and the form is marked changed.
    ''' </summary>
    Private Sub CellUpdateFromEditor()
        Dim TMP_ERRSTR As String = ""      'エラーメッセージ用
        Dim TMP_Change As Boolean = False    '変更状態(true = 変更された)

        Try
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            Me.ActiveControl = txtDummy '編集ﾎﾞｯｸｽセット元選択解除対応
            Me.ActiveControl = m_curEditor ' フォーカスセット

            With spd1.ActiveSheet
                ' Only column 1 is written back here, so the mail button needs no write-back.
                Select Case m_curCol
                    Case 1 '承認
                        Dim CboEditor As GrapeCity.Win.Editors.GcComboBox = CType(m_curEditor, GrapeCity.Win.Editors.GcComboBox)
                        If Not spd1.ActiveSheet.Cells(m_curRow, m_curCol - 1).Text.Trim = CboEditor.SelectedItem.Tag.ToString.Trim Then
                            TMP_Change = True
                            spd1.ActiveSheet.Cells(m_curRow, m_curCol).Text = m_curEditor.Text
                            spd1.ActiveSheet.Cells(m_curRow, m_curCol - 1).Text = CboEditor.SelectedItem.Tag.ToString
                            'ボタンに値をセット
                            ReleaseMailBody(Mail_Atesaki(m_curRow), Mail_Kenmei(m_curRow), Mail_Honbun(m_curRow), m_curRow, Me.spd1.ActiveSheet.Cells(m_curRow, 1, m_curRow, 1).Text)

                        End If
                        ' Runs whether or not the value changed, so column 2's lock state and
                        ' label always end up matching column 1.
                        If Me.spd1.ActiveSheet.Cells(m_curRow, m_curCol).Text.Trim = "承認" Or Me.spd1.ActiveSheet.Cells(m_curRow, m_curCol).Text.Trim = "差戻" Then
                            Me.spd1.ActiveSheet.Cells(m_curRow, m_curCol + 1).Locked = False

                            SpdComm.SetCellState(spd1.ActiveSheet, m_curRow, 2, m_curRow, 2, SpdComm.genmCellState.Editable_NoSkip) 'ボタンを操作可に

                            If Mail_Atesaki(m_curRow) = "" Then
                                Me.spd1.ActiveSheet.Cells(m_curRow, m_curCol + 1).Text = "宛先 無"
                            Else
                                Me.spd1.ActiveSheet.Cells(m_curRow, m_curCol + 1).Text = "宛先 有"
                            End If

                        Else
                            ' Any value other than 承認 or 差戻 blanks the button caption, releases
                            ' the mail entries and locks the cell so it is skipped.
                            Me.spd1.ActiveSheet.Cells(m_curRow, m_curCol + 1).Text = ""
                            ReleaseMailBody(Mail_Atesaki(m_curRow), Mail_Kenmei(m_curRow), Mail_Honbun(m_curRow), m_curRow, Me.spd1.ActiveSheet.Cells(m_curRow, 1, m_curRow, 1).Text)

                            Me.spd1.ActiveSheet.Cells(m_curRow, m_curCol + 1).Locked = True

                            SpdComm.SetCellState(spd1.ActiveSheet, m_curRow, 2, m_curRow, 2, SpdComm.genmCellState.UnEditable_Skip) 'ボタンを操作不可に


                        End If

                End Select
            End With

            If TMP_Change Then

                ' The form enters Changed mode only when the stored Tag actually differed from the
                ' selection.
                SubChangeMode(MyMode.Changed)

            End If

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            TMP_ERRSTR = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name

        Finally

            If TMP_ERRSTR <> "" Then
                MessageBox.Show(TMP_ERRSTR, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try

    End Sub
    ''' <summary>
    ''' Maps the grid column to its help text. Columns 0 and 3, and any column past 13, get an empty
    ''' label. The texts for columns 1 and 2 state the rules the editors enforce: only 差戻 for
    ''' approved slips, and no mail when the recipient is blank.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        'EdiaInfと連動

        Select Case PI_Col
            Case 1 '承認/差戻
                lblSetumei.Text = "【承認名】承認/差戻　から選択します。承認済の伝票の場合は 差戻 のみ選択可能です"
            Case 2 '宛先
                lblSetumei.Text = "【メール設定】承認または差戻する場合、メールの内容を設定できます。宛先が空白のときメールは送信されません"
            Case 4 '伝票担当者
                lblSetumei.Text = "【伝票担当者名】伝票登録時に指定された担当者名が自動設定されます"
            Case 5 '承認状態
                lblSetumei.Text = "【承認状況】各伝票の承認状況が自動設定されます"
            Case 6 '伝票No
                lblSetumei.Text = "【伝票No】伝票Noが自動設定されます"
            Case 7 '伝票日付
                lblSetumei.Text = "【伝票日付】伝票の登録された日付が自動設定されます"
            Case 8 '得意先名１
                lblSetumei.Text = "【得意先名１】伝票で指定された得意先名が自動設定されます"
            Case 9 '伝票金額（税抜）
                lblSetumei.Text = "【伝票金額（税抜）】伝票の金額（税抜）が自動設定されます"
            Case 10 '伝票原価（税抜）
                lblSetumei.Text = "【伝票原価（税抜）】伝票の原価（税抜）が自動設定されます"
            Case 11 '粗利
                lblSetumei.Text = "【粗利】伝票の粗利益が自動設定されます"
            Case 12 '粗利率
                lblSetumei.Text = "【粗利率】伝票の粗利率が自動設定されます"
            Case 13 '承認日/差戻日
                lblSetumei.Text = "【承認日/差戻日】伝票を承認または差戻した日付が自動設定されます"
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub
    ''' <summary>
    ''' Chooses the help text by matching the control's Name string, so renaming any of these
    ''' controls requires changing the Case labels too.
    ''' </summary>
    Private Sub txtCd_Enter(sender As Object, e As EventArgs) Handles chkApproverSub.Enter,
                                                                  txtApprovalYmd.Enter,
                                                                  txtDenYmdTo.Enter,
                                                                  txtDenYmdFr.Enter,
                                                                  txtTanCd.Enter,
                                                                  cboDenpyo.Enter,
                                                                  chkApproved.Enter,
                                                                  chkBack.Enter,
                                                                  cboSort.Enter,
                                                                  chkRelayzumi.Enter,
                                                                  chkBackMail.Enter,
                                                                  chkApproveMail.Enter


        Select Case CType(sender, Control).Name
            Case "cboDenpyo"
                lblSetumei.Text = "【対象伝票】必須入力です。伝票の種類を指定してください"
            Case "cboSort"
                lblSetumei.Text = "【並び順】並び順を指定してください"
            Case "chkApplying", "chkBack", "chkApproved"
                lblSetumei.Text = "【承認状況】必須入力です。承認状況を指定してください"
            Case "chkApproverSub"
                lblSetumei.Text = "【代理承認】代理承認者となっている伝票を検索するときは指定してください"
            Case "txtApprovalYmd"
                lblSetumei.Text = "【承認日/差戻日】承認日または差戻日を指定してください"
            Case "txtTanCd"
                lblSetumei.Text = "【伝票担当者】担当者コードを入力することで条件を絞って検索することが可能です"
            Case "txtDenYmdFr", "txtDenYmdTo"
                lblSetumei.Text = "【伝票日付】伝票を登録した期間を入力することで条件を絞って検索することが可能です"
            Case "chkRelayzumi"
                lblSetumei.Text = "【リレー済伝票も表示する】リレー済の伝票も併せて検索するときは指定してください"
            Case "chkApproveMail"
                lblSetumei.Text = "【承認メール一括設定】チェックONで、承認する伝票に対しての承認メールの宛先/件名/本文に初期値を設定します。" & vbNewLine & "ただし、宛先は担当者登録にメールアドレスを登録していない場合は設定されません"
            Case "chkBackMail"
                lblSetumei.Text = "【差戻メール一括設定】チェックOFFで、差戻する伝票に対しての差戻メールの宛先/件名/本文に初期値を設定します" & vbNewLine & "ただし、宛先は担当者登録にメールアドレスを登録していない場合は設定されません"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub
    ''' <summary>
    ''' F5, F6 and F12 have help texts, and F7 to F11 clear the label.
    ''' </summary>
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles btnF5.Enter,
                                                                      btnF6.Enter,
                                                                      btnF7.Enter,
                                                                      btnF8.Enter,
                                                                      btnF9.Enter,
                                                                      btnF10.Enter,
                                                                      btnF11.Enter,
                                                                      btnF12.Enter

        Select Case CType(sender, Control).Name
            Case "btnF5" : lblSetumei.Text = "【更新】入力内容を保存します"
            Case "btnF6" : lblSetumei.Text = "【取消】入力内容を破棄して対象指定に戻ります"
            Case "btnF7" : lblSetumei.Text = ""
            Case "btnF8" : lblSetumei.Text = ""
            Case "btnF9" : lblSetumei.Text = ""
            Case "btnF10" : lblSetumei.Text = ""
            Case "btnF11" : lblSetumei.Text = ""
            Case "btnF12" : lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub

#End Region

#Region "ボタン処理EpExcel"

#Region "更新処理EXCELの予定"
    ''' <summary>
    ''' In Finally, it re-enables the form, restores the cursor and ends the progress display once
    ''' the background update has completed.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Dim TMP_ERRSTR As String = ""      'エラーメッセージ用
        Try
        Finally

            '後始末
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If TMP_ERRSTR <> "" Then
                MessageBox.Show(TMP_ERRSTR, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region
#End Region

#Region " コントロール変数定義 "
#End Region


End Class
