''' <summary>
''' 端末稼動状況: the terminals of C01_TANMATU with the programs each has open (C14_ACTIVE_PG);
''' clears one program, one terminal, or every other terminal.
''' </summary>
Public Class frmTanmatuState
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used both as the window caption and as the title of every message box on this form.
    ''' </summary>
    Private Const C_MSGBOX_TITLE As String = "端末稼動状況"

    ''' <summary>
    ''' The grid is read-only and selects one full row at a time, so CurrentRow is the single
    ''' terminal that the clear buttons act on.
    ''' </summary>
    Private WithEvents grdTanmatu As New DataGridView With {.Name = "grdTanmatu"}
    Private WithEvents cboPg As New ComboBox With {.Name = "cboPg"}
    Private WithEvents btnClearPg As New Button With {.Name = "btnClearPg"}
    Private WithEvents btnClearOne As New Button With {.Name = "btnClearOne"}
    Private WithEvents btnClearAll As New Button With {.Name = "btnClearAll"}
    Private WithEvents btnClose As New Button With {.Name = "btnClose"}

    Public Sub New()
        Me.Text = C_MSGBOX_TITLE
        Me.ClientSize = New Size(640, 400)
        Me.StartPosition = FormStartPosition.CenterParent
        grdTanmatu.SetBounds(8, 8, 624, 300)
        grdTanmatu.ReadOnly = True
        grdTanmatu.AllowUserToAddRows = False
        grdTanmatu.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grdTanmatu.MultiSelect = False
        cboPg.SetBounds(8, 318, 300, 24)
        ' DropDownList keeps SelectedItem to one of the loaded entries, which btnClearPg_Click
        ' then parses.
        cboPg.DropDownStyle = ComboBoxStyle.DropDownList
        btnClearPg.SetBounds(316, 316, 150, 28) : btnClearPg.Text = "起動ﾌﾟﾛｸﾞﾗﾑ解除"
        btnClearOne.SetBounds(8, 360, 150, 28) : btnClearOne.Text = "選択端末解除"
        btnClearAll.SetBounds(166, 360, 150, 28) : btnClearAll.Text = "他端末全て解除"
        btnClose.SetBounds(532, 360, 100, 28) : btnClose.Text = "閉じる"
        ' Esc presses btnClose, which closes the form.
        Me.CancelButton = btnClose
        Me.Controls.AddRange(New Control() {grdTanmatu, cboPg, btnClearPg, btnClearOne, btnClearAll, btnClose})
    End Sub

    Private Sub frmTanmatuState_Load(sender As Object, e As EventArgs) Handles Me.Load
        ShowTanmatu()
    End Sub

    Private Sub ShowTanmatu()
        Dim ds As New DataSet
        Dim strMsg As String = ""
        ' A negative result means the read failed, so strMsg is shown and the grid and program
        ' list keep their old contents.
        If FncRead_C01_TANMATU(ds, strMsg) < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' A data set without any table empties the grid instead of raising an error.
        grdTanmatu.DataSource = If(ds.Tables.Count > 0, ds.Tables(0), Nothing)
        ' Rebuilds the program list for whichever row is current after the new binding.
        ShowPg()
    End Sub

    ''' <summary>The selected terminal's ID, or "" with no selection.</summary>
    Private Function SelectedRisId() As String
        If grdTanmatu.CurrentRow Is Nothing Then Return ""
        ' The value is trimmed, so a RISID made only of spaces counts as no selection.
        Return Trim(CStr(grdTanmatu.CurrentRow.Cells("RISID").Value))
    End Function

    Private Sub ShowPg()
        ' The list is emptied first, so with no selected terminal no programs from the previous
        ' one remain.
        cboPg.Items.Clear()
        If SelectedRisId() = "" Then Exit Sub
        ' Loads the programs of the selected terminal for company gstrKaiCd; btnClearPg_Click
        ' parses each entry.
        cboPg.Items.AddRange(FncRead_C14_ACTIVE_PG(SelectedRisId(), gstrKaiCd))
        ' The first entry is preselected, so a clear can follow without picking one.
        cboPg.SelectedIndex = 0
    End Sub

    Private Sub grdTanmatu_SelectionChanged(sender As Object, e As EventArgs) Handles grdTanmatu.SelectionChanged
        ShowPg()
    End Sub

    Private Sub btnClearPg_Click(sender As Object, e As EventArgs) Handles btnClearPg.Click
        ' CStr of Nothing gives "", so with no entry selected the next check ends the handler.
        Dim strItem As String = CStr(cboPg.SelectedItem)
        Dim strMsg As String = ""
        If strItem = "" Then Exit Sub
        ' An item reads "PG_NM(PG_ID)".
        Dim strPgId As String = strItem.Substring(strItem.LastIndexOf("(") + 1).TrimEnd(")"c)
        ' The ID is the text after the last "(" with its trailing ")" trimmed, e.g. "Name(AB01)"
        ' gives "AB01)" and then "AB01". If there is no "(", LastIndexOf returns -1, so the whole
        ' text is used.
        If FncClear_C14_ACTIVE_PG(SelectedRisId(), strPgId, strMsg) < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' The list is read again whether or not the clear succeeded.
        ShowPg()
    End Sub

    Private Sub btnClearOne_Click(sender As Object, e As EventArgs) Handles btnClearOne.Click
        Dim strMsg As String = ""
        If SelectedRisId() = "" Then Exit Sub
        ' This machine's terminal gstrTanmatu is passed along with the selected one.
        If FncClear_C01_TANMATU_One(gstrTanmatu, SelectedRisId(), strMsg) < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' The grid is reloaded even after a failure, and the reload also refreshes the program
        ' list.
        ShowTanmatu()
    End Sub

    Private Sub btnClearAll_Click(sender As Object, e As EventArgs) Handles btnClearAll.Click
        Dim strMsg As String = ""
        ' Any answer but Yes cancels without touching the data.
        If MessageBox.Show("この端末以外の全ての端末を解除します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        ' Only this terminal, gstrTanmatu, is passed; as the prompt says, every other terminal is
        ' cleared.
        If FncClear_C01_TANMATU_All(gstrTanmatu, strMsg) < 0 Then
            MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ShowTanmatu()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
