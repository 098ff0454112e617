''' <summary>会社選択: the companies of M02_KAISYA; OK makes the chosen one the menu's company and reads its
''' names and the user's name and department in it, as the start does.</summary>
Public Class frmKaisyaSet
    Inherits System.Windows.Forms.Form

    Private WithEvents lstKaisya As New ListBox With {.Name = "lstKaisya"}
    Private WithEvents btnOk As New Button With {.Name = "btnOk"}
    Private WithEvents btnCancel As New Button With {.Name = "btnCancel"}
    ''' <summary>
    ''' Rows are added to the list in table order, so a list index is also the row index that
    ''' btnOk_Click uses.
    ''' </summary>
    Private m_dtKaisya As DataTable

    Public Sub New()
        Me.Text = "会社選択"
        Me.ClientSize = New Size(360, 300)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        lstKaisya.SetBounds(12, 12, 336, 236)
        btnOk.SetBounds(156, 260, 90, 28) : btnOk.Text = "OK"
        btnCancel.SetBounds(258, 260, 90, 28) : btnCancel.Text = "ｷｬﾝｾﾙ"
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {lstKaisya, btnOk, btnCancel})
    End Sub

    Private Sub frmKaisyaSet_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim ds As New DataSet
        ' On failure m_dtKaisya stays Nothing and the list stays empty, so OK exits at the
        ' selection check.
        If gcnnMain.ExecuteAdapter("SELECT KAISYA_CD, KAISYA_NM FROM M02_KAISYA ORDER BY KAISYA_CD", ds, "") < 0 Then
            MessageBox.Show("会社マスタの読み込みに失敗しました。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_dtKaisya = ds.Tables(0)
        For Each dr As DataRow In m_dtKaisya.Rows
            lstKaisya.Items.Add(Trim(CStr(dr("KAISYA_CD"))) & "  " & Trim(CStr(dr("KAISYA_NM"))))
            ' The current company is preselected. If its code is not found, nothing is selected.
            If Trim(CStr(dr("KAISYA_CD"))) = gstrKaiCd Then lstKaisya.SelectedIndex = lstKaisya.Items.Count - 1
        Next
    End Sub

    ''' <summary>
    ''' A double-click on the list runs the same code. With no selection it does nothing.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click, lstKaisya.DoubleClick
        If lstKaisya.SelectedIndex < 0 Then Exit Sub
        Dim dr As DataRow = m_dtKaisya.Rows(lstKaisya.SelectedIndex)
        ' The company changes before the login data is read. If the read fails, the message is
        ' shown, but the new company and SetLoginInfo still take effect.
        gstrKaiCd = Trim(CStr(dr("KAISYA_CD")))
        Dim strMsg As String = ""
        If FK01_ReadLoginInfo(strMsg) < 0 Then MessageBox.Show(strMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' Refreshes the staff name and the caption for the new company, as at startup.
        SetLoginInfo()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
