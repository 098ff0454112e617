' Part of the staff registration form: it lets the user edit approval settings for one of five
' slip kinds on the selected staff row, and it controls which items the grid's combo box offers.
' ShowApprovalGamen copies a ten-column block from the current row into an ApproverSettingsForm,
' shows it as a dialog, and on OK writes the new values back, flags the row as changed and sets
' the cell editor's selection. The dialog's OK or Cancel result decides what the cell editor
' shows. The drop-down handler first disables every combo item and re-enables them according to
' the sheet, the column and the result of ApproverSettingsForm.SeekDenpyo. Both methods rely on
' form state that must already be set: m_curRow, m_curCol, m_curSht and m_curEditor, which
' ShowApprovalGamen casts to a GcComboBox.
Option Explicit On

Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' PI_Col picks the slip kind (11, 13, 15 or 17, with any other value taken as the last kind)
    ''' and so which ten-column block of the row is read and written. m_curRow and m_curEditor must
    ''' already point at the edited row and its combo editor.
    ''' </summary>
    Private Sub ShowApprovalGamen(PI_Col As Integer)
        ' The dialog is created before the Try, and the Finally disposes it on every path through
        ' the Try, including when an exception is caught.
        Dim usrFrm As New ApproverSettingsForm
        Dim strTitle As String = ""
        Dim i As Integer
        Try
            With spdMaster.ActiveSheet
                ' The staff code in column 4 goes to the dialog and later serves as the key for
                ' finding the row again; column 5 supplies the name.
                usrFrm.m_ApprovalInfo.TanCd = .Cells(m_curRow, 4).Text()
                usrFrm.m_ApprovalInfo.TanNm = .Cells(m_curRow, 5).Text()
                ' Each slip kind owns ten consecutive columns starting at 29 + 10 × its position
                ' in the order 11, 13, 15, 17, other. For example, PI_Col = 15 is position 2, so
                ' 29 + 20 = 49 and the block is columns 49 to 58. Within every block the layout is
                ' the same: no-approval flag and amount, first-approval flag and amount, first
                ' approver main and sub, end-approval flag and amount, end approver main and sub.
                If PI_Col = 11 Then
                    '見積
                    usrFrm.m_ApprovalInfo.ApprovalDenpyo = "C"
                    ' Flags and amounts are read through Value and approver fields through Text,
                    ' and the write-back below uses the same split for the same columns.
                    usrFrm.m_ApprovalInfo.Old_NotApprovalFl = .Cells(m_curRow, 29).Value
                    usrFrm.m_ApprovalInfo.Old_NotApprovalKin = .Cells(m_curRow, 30).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalFl = .Cells(m_curRow, 31).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalKin = .Cells(m_curRow, 32).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApproverMain = .Cells(m_curRow, 33).Text()
                    usrFrm.m_ApprovalInfo.Old_FirstApproverSub = .Cells(m_curRow, 34).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApprovalFl = .Cells(m_curRow, 35).Value
                    usrFrm.m_ApprovalInfo.Old_EndApprovalKin = .Cells(m_curRow, 36).Value
                    usrFrm.m_ApprovalInfo.Old_EndApproverMain = .Cells(m_curRow, 37).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApproverSub = .Cells(m_curRow, 38).Text()

                ElseIf PI_Col = 13 Then
                    '受注
                    usrFrm.m_ApprovalInfo.ApprovalDenpyo = "4"
                    usrFrm.m_ApprovalInfo.Old_NotApprovalFl = .Cells(m_curRow, 39).Value
                    usrFrm.m_ApprovalInfo.Old_NotApprovalKin = .Cells(m_curRow, 40).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalFl = .Cells(m_curRow, 41).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalKin = .Cells(m_curRow, 42).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApproverMain = .Cells(m_curRow, 43).Text()
                    usrFrm.m_ApprovalInfo.Old_FirstApproverSub = .Cells(m_curRow, 44).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApprovalFl = .Cells(m_curRow, 45).Value
                    usrFrm.m_ApprovalInfo.Old_EndApprovalKin = .Cells(m_curRow, 46).Value
                    usrFrm.m_ApprovalInfo.Old_EndApproverMain = .Cells(m_curRow, 47).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApproverSub = .Cells(m_curRow, 48).Text()

                ElseIf PI_Col = 15 Then
                    '売上
                    usrFrm.m_ApprovalInfo.ApprovalDenpyo = "5"
                    usrFrm.m_ApprovalInfo.Old_NotApprovalFl = .Cells(m_curRow, 49).Value
                    usrFrm.m_ApprovalInfo.Old_NotApprovalKin = .Cells(m_curRow, 50).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalFl = .Cells(m_curRow, 51).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalKin = .Cells(m_curRow, 52).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApproverMain = .Cells(m_curRow, 53).Text()
                    usrFrm.m_ApprovalInfo.Old_FirstApproverSub = .Cells(m_curRow, 54).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApprovalFl = .Cells(m_curRow, 55).Value
                    usrFrm.m_ApprovalInfo.Old_EndApprovalKin = .Cells(m_curRow, 56).Value
                    usrFrm.m_ApprovalInfo.Old_EndApproverMain = .Cells(m_curRow, 57).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApproverSub = .Cells(m_curRow, 58).Text()

                ElseIf PI_Col = 17 Then
                    '発注
                    usrFrm.m_ApprovalInfo.ApprovalDenpyo = "0"
                    usrFrm.m_ApprovalInfo.Old_NotApprovalFl = .Cells(m_curRow, 59).Value
                    usrFrm.m_ApprovalInfo.Old_NotApprovalKin = .Cells(m_curRow, 60).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalFl = .Cells(m_curRow, 61).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalKin = .Cells(m_curRow, 62).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApproverMain = .Cells(m_curRow, 63).Text()
                    usrFrm.m_ApprovalInfo.Old_FirstApproverSub = .Cells(m_curRow, 64).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApprovalFl = .Cells(m_curRow, 65).Value
                    usrFrm.m_ApprovalInfo.Old_EndApprovalKin = .Cells(m_curRow, 66).Value
                    usrFrm.m_ApprovalInfo.Old_EndApproverMain = .Cells(m_curRow, 67).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApproverSub = .Cells(m_curRow, 68).Text()

                Else
                    '仕入
                    usrFrm.m_ApprovalInfo.ApprovalDenpyo = "1"
                    usrFrm.m_ApprovalInfo.Old_NotApprovalFl = .Cells(m_curRow, 69).Value
                    usrFrm.m_ApprovalInfo.Old_NotApprovalKin = .Cells(m_curRow, 70).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalFl = .Cells(m_curRow, 71).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApprovalKin = .Cells(m_curRow, 72).Value
                    usrFrm.m_ApprovalInfo.Old_FirstApproverMain = .Cells(m_curRow, 73).Text()
                    usrFrm.m_ApprovalInfo.Old_FirstApproverSub = .Cells(m_curRow, 74).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApprovalFl = .Cells(m_curRow, 75).Value
                    usrFrm.m_ApprovalInfo.Old_EndApprovalKin = .Cells(m_curRow, 76).Value
                    usrFrm.m_ApprovalInfo.Old_EndApproverMain = .Cells(m_curRow, 77).Text()
                    usrFrm.m_ApprovalInfo.Old_EndApproverSub = .Cells(m_curRow, 78).Text()
                End If

            End With

            ' Only an OK result changes the sheet; any other result goes to the Else branch, which
            ' only rebuilds and reselects the combo editor.
            If usrFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                with spdMaster.ActiveSheet
                    ' After the dialog closes, m_curRow is reused while it still holds the staff
                    ' code. Otherwise the row is found again by the staff code in column 4, and
                    ' the first matching row wins.
                    i = m_curRow
                    ' If no row's column 4 matches TanCd, i keeps the value of m_curRow. On an
                    ' empty sheet the loop body never runs.
                    If .Cells(m_curRow, 4).Text() <> usrFrm.m_ApprovalInfo.TanCd Then
                    For intLoop As Integer = 0 To .RowCount - 1
                        If .Cells(intLoop, 4).Text() = usrFrm.m_ApprovalInfo.TanCd Then
                            i = intLoop
                            Exit For
                        End If
                    Next
                    End If
                    ' The write-back uses the same PI_Col-to-block mapping as the read above, so
                    ' both must be changed together when a slip kind or a column moves.
                    If PI_Col = 11 Then
                        '見積
                        .Cells(i, 29).Value = usrFrm.m_ApprovalInfo.New_NotApprovalFl
                        .Cells(i, 30).Value = usrFrm.m_ApprovalInfo.New_NotApprovalKin
                        .Cells(i, 31).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalFl
                        .Cells(i, 32).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalKin
                        .Cells(i, 33).Text = usrFrm.m_ApprovalInfo.New_FirstApproverMain
                        .Cells(i, 34).Text = usrFrm.m_ApprovalInfo.New_FirstApproverSub
                        .Cells(i, 35).Value = usrFrm.m_ApprovalInfo.New_EndApprovalFl
                        .Cells(i, 36).Value = usrFrm.m_ApprovalInfo.New_EndApprovalKin
                        .Cells(i, 37).Text = usrFrm.m_ApprovalInfo.New_EndApproverMain
                        .Cells(i, 38).Text = usrFrm.m_ApprovalInfo.New_EndApproverSub

                    ElseIf PI_Col = 13 Then
                        '受注
                        .Cells(i, 39).Value = usrFrm.m_ApprovalInfo.New_NotApprovalFl
                        .Cells(i, 40).Value = usrFrm.m_ApprovalInfo.New_NotApprovalKin
                        .Cells(i, 41).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalFl
                        .Cells(i, 42).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalKin
                        .Cells(i, 43).Text = usrFrm.m_ApprovalInfo.New_FirstApproverMain
                        .Cells(i, 44).Text = usrFrm.m_ApprovalInfo.New_FirstApproverSub
                        .Cells(i, 45).Value = usrFrm.m_ApprovalInfo.New_EndApprovalFl
                        .Cells(i, 46).Value = usrFrm.m_ApprovalInfo.New_EndApprovalKin
                        .Cells(i, 47).Text = usrFrm.m_ApprovalInfo.New_EndApproverMain
                        .Cells(i, 48).Text = usrFrm.m_ApprovalInfo.New_EndApproverSub

                    ElseIf PI_Col = 15 Then
                        '売上
                        .Cells(i, 49).Value = usrFrm.m_ApprovalInfo.New_NotApprovalFl
                        .Cells(i, 50).Value = usrFrm.m_ApprovalInfo.New_NotApprovalKin
                        .Cells(i, 51).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalFl
                        .Cells(i, 52).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalKin
                        .Cells(i, 53).Text = usrFrm.m_ApprovalInfo.New_FirstApproverMain
                        .Cells(i, 54).Text = usrFrm.m_ApprovalInfo.New_FirstApproverSub
                        .Cells(i, 55).Value = usrFrm.m_ApprovalInfo.New_EndApprovalFl
                        .Cells(i, 56).Value = usrFrm.m_ApprovalInfo.New_EndApprovalKin
                        .Cells(i, 57).Text = usrFrm.m_ApprovalInfo.New_EndApproverMain
                        .Cells(i, 58).Text = usrFrm.m_ApprovalInfo.New_EndApproverSub

                    ElseIf PI_Col = 17 Then
                        '発注
                        .Cells(i, 59).Value = usrFrm.m_ApprovalInfo.New_NotApprovalFl
                        .Cells(i, 60).Value = usrFrm.m_ApprovalInfo.New_NotApprovalKin
                        .Cells(i, 61).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalFl
                        .Cells(i, 62).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalKin
                        .Cells(i, 63).Text = usrFrm.m_ApprovalInfo.New_FirstApproverMain
                        .Cells(i, 64).Text = usrFrm.m_ApprovalInfo.New_FirstApproverSub
                        .Cells(i, 65).Value = usrFrm.m_ApprovalInfo.New_EndApprovalFl
                        .Cells(i, 66).Value = usrFrm.m_ApprovalInfo.New_EndApprovalKin
                        .Cells(i, 67).Text = usrFrm.m_ApprovalInfo.New_EndApproverMain
                        .Cells(i, 68).Text = usrFrm.m_ApprovalInfo.New_EndApproverSub

                    Else
                        '仕入
                        .Cells(i, 69).Value = usrFrm.m_ApprovalInfo.New_NotApprovalFl
                        .Cells(i, 70).Value = usrFrm.m_ApprovalInfo.New_NotApprovalKin
                        .Cells(i, 71).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalFl
                        .Cells(i, 72).Value = usrFrm.m_ApprovalInfo.New_FirstApprovalKin
                        .Cells(i, 73).Text = usrFrm.m_ApprovalInfo.New_FirstApproverMain
                        .Cells(i, 74).Text = usrFrm.m_ApprovalInfo.New_FirstApproverSub
                        .Cells(i, 75).Value = usrFrm.m_ApprovalInfo.New_EndApprovalFl
                        .Cells(i, 76).Value = usrFrm.m_ApprovalInfo.New_EndApprovalKin
                        .Cells(i, 77).Text = usrFrm.m_ApprovalInfo.New_EndApproverMain
                        .Cells(i, 78).Text = usrFrm.m_ApprovalInfo.New_EndApproverSub
                    End If

                    ' The row is flagged as changed only when the dialog reports Henkou: a "1" in
                    ' the change column, the changed-row colour on the row header, and a switch of
                    ' the form mode. If the dialog returns OK without that flag, the block columns
                    ' are still overwritten but the row is not marked.
                    If usrFrm.m_ApprovalInfo.Henkou = True Then
                        .Cells(i, m_chgCol).Value = "1"
                        .RowHeader.Rows(i).BackColor = gcolorChangeRow
                        SubChangeMode(MyMode.ItiranChanged)
                    End If

                    ' The combo list is rebuilt for the target row before an item is selected, so
                    ' the selection is made against the refreshed list.
                    SetItiranCboListTanto(i, m_curCol)
                    ' After OK the editor always selects item 2, whatever the dialog contains. If
                    ' m_curEditor is not a GcComboBox, the DirectCast throws and the Catch reports
                    ' it.
                    DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 2
                    Dim cboEditor As GrapeCity.Win.Editors.GcComboBox = DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox)
                    ' The cell in m_curCol receives the item's trimmed display text, and the
                    ' column just left of it receives the selected item's Tag, so the two adjacent
                    ' cells always change together.
                    .Cells(i, m_curCol).Text = Trim(m_curEditor.Text)
                    .Cells(i, m_curCol - 1).Text = cboEditor.SelectedItem.Tag
                End With
            Else
                ' On Cancel nothing from the dialog is written. The combo is rebuilt for m_curRow
                ' and its selection is derived from data already in the sheet.
                SetItiranCboListTanto(m_curRow, m_curCol)
                ' The column checked in each case is the end-approver-main column of that kind's
                ' block (37, 47, 57, 67, 77). A non-empty value there selects item 2 and an empty
                ' one selects item 0.
                If PI_Col = 11 Then
                    If spdMaster.ActiveSheet.Cells(m_curRow, 37).Text <> "" Then '最終承認欄が記入されていたら
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 2
                    Else
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 0
                    End If
                ElseIf PI_Col = 13 Then
                    If spdMaster.ActiveSheet.Cells(m_curRow, 47).Text <> "" Then '最終承認欄が記入されていたら
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 2
                    Else
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 0
                    End If
                ElseIf PI_Col = 15 Then
                    If spdMaster.ActiveSheet.Cells(m_curRow, 57).Text <> "" Then '最終承認欄が記入されていたら
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 2
                    Else
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 0
                    End If
                ElseIf PI_Col = 17 Then
                    If spdMaster.ActiveSheet.Cells(m_curRow, 67).Text <> "" Then '最終承認欄が記入されていたら
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 2
                    Else
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 0
                    End If
                Else
                    If spdMaster.ActiveSheet.Cells(m_curRow, 77).Text <> "" Then '最終承認欄が記入されていたら
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 2
                    Else
                        DirectCast(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 0
                    End If
                End If
            End If

        Catch ex As Exception
            ' A StackTrace built inside the Catch has this method as frame 0, so the message names
            ' the reflected type and ShowApprovalGamen. It is only stored here and shown from the
            ' Finally, after the dialog has been disposed.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strTitle = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name
        Finally
            usrFrm.Dispose()
            usrFrm = Nothing

            ' strTitle is set only by the Catch in this method, so the warning box appears only
            ' after an exception.
            If strTitle <> "" Then
                MessageBox.Show(strTitle, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets which combo items are selectable when the list opens. Items 1 and up become selectable
    ''' except when SeekDenpyo returns non-zero or an exception occurs, and item 0 on the five
    ''' approval columns depends on the staff row.
    ''' </summary>
    Private Sub cboItiranCombo_DropDownOpened(sender As Object, e As EventArgs) Handles cboItiranCombo.DropDownOpened
        Dim strTitle As String = ""
        Dim strDenpyoCode As String = ""
        Dim blnField As Boolean = False
        Try
            ' Everything starts disabled, so an early Exit Sub or an exception leaves the whole
            ' list disabled.
            For i As Integer = 0 To cboItiranCombo.Items.Count - 1
                cboItiranCombo.Items(i).Enabled = False
            Next

            ' Only the Tanto sheet's approval columns are restricted. Column 19 here matches the
            ' Else branch of ShowApprovalGamen, which uses columns 69 to 78.
            If m_curSht = SheetKind.Tanto Then
                If m_curCol = 11 OrElse _
                    m_curCol = 13 OrElse _
                    m_curCol = 15 OrElse _
                    m_curCol = 17 OrElse _
                    m_curCol = 19 Then

                    ' Each approval column maps to its own code string, which is passed to
                    ' SeekDenpyo together with the trimmed staff code from column 4.
                    Select Case m_curCol
                        Case 11
                            strDenpyoCode = "D01_MIT_HD"
                        Case 13
                            strDenpyoCode = "D06_JYU_HD"
                        Case 15
                            strDenpyoCode = "D11_URI_HD"
                        Case 17
                            strDenpyoCode = "D21_HTU_HD"
                        Case 19
                            strDenpyoCode = "D31_SIR_HD"
                    End Select

                    '伝票コードが存在するかチェック
                    If ApproverSettingsForm.SeekDenpyo(spdMaster.ActiveSheet.Cells(m_curRow, 4).Text.Trim(), strDenpyoCode, blnField, strTitle) <> 0 Then
                        ' A non-zero result from SeekDenpyo leaves every item disabled. Because
                        ' the exit is inside the Try, the Finally still runs and shows strTitle if
                        ' it is non-empty at that point.
                        Exit Sub
                    End If

                    ' Item 0 follows blnField as it stands after the SeekDenpyo call, while items
                    ' 1 and up are enabled. This differs from the Cancel path of
                    ' ShowApprovalGamen, which may select item 0 even when it cannot be picked
                    ' from the list.
                    For i As Integer = 0 To cboItiranCombo.Items.Count - 1

                        If i = 0 Then
                            cboItiranCombo.Items(i).Enabled = blnField
                        Else
                            cboItiranCombo.Items(i).Enabled = True
                        End If
                    Next

                    '戻り
                    Exit Sub
                End If
            End If
            ' Any sheet other than Tanto, or any column outside the five approval columns, gets
            ' every item enabled.
            For i As Integer = 0 To cboItiranCombo.Items.Count - 1
                cboItiranCombo.Items(i).Enabled = True
            Next


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strTitle = ex.Message & vbNewLine & vbNewLine & _
                    sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                    sf.GetMethod.Name
        Finally
            ' The warning uses the same title as ShowApprovalGamen and appears whenever strTitle
            ' holds text when the Try is left, including after the early exit.
            If strTitle <> "" Then
                MessageBox.Show(strTitle, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The attribute makes the debugger treat this method as non-user code. The method disposes the
    ''' components container only during an explicit dispose, then always lets the base form release
    ''' its own resources.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, only the base class call runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
