''' <summary>
''' 船名 (VesselSearchForm): g_sVessel を入力する (複数行)。これまでの売上伝票の船名から選ぶこともできる。
''' OK で g_sVessel に入れて閉じる。
''' </summary>
Public Class VesselSearchForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Double-clicking an item replaces the whole text with that item, turning each " / " into a
    ''' line break; for example "A / B" fills the box with A and B on two lines.
    ''' </summary>
    Friend txtValue As New TextBox With {.Multiline = True, .Width = 360, .Height = 80, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True}
    Friend WithEvents lstUsed As New ListBox With {.Width = 360, .Height = 120}
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    Friend btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        MyBase.New()
        Me.Text = "船名"
        ' The field name "VESSEL_NAME" and the current g_sVessel are passed to LayoutUsedValueForm
        ' with this form's controls.
        MDL_Main.LayoutUsedValueForm(Me, txtValue, lstUsed, btnOk, btnCancel, "VESSEL_NAME", g_sVessel)
    End Sub

    Private Sub lstUsed_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstUsed.DoubleClick
        If lstUsed.SelectedItem IsNot Nothing Then txtValue.Text = CStr(lstUsed.SelectedItem).Replace(" / ", vbCrLf)
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' TrimEnd drops trailing spaces and blank lines that Enter can leave, and setting
        ' DialogResult closes the modal form.
        g_sVessel = txtValue.Text.TrimEnd
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
