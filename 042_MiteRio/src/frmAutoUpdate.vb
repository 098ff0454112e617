''' <summary>
''' 自動更新設定: whether the programs are updated automatically, and from which folder; kept in
''' FkHanbai.ini [AUTO_UPDATE].
''' </summary>
Public Class frmAutoUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both keys, USE and PATH, live in this section of FkHanbai.ini.
    ''' </summary>
    Private Const C_SECTION As String = "AUTO_UPDATE"

    Private chkUse As New CheckBox
    Private txtPath As New TextBox
    Private WithEvents btnOk As New Button
    Private WithEvents btnCancel As New Button
    ''' <summary>
    ''' Set in Load, and btnOk_Click writes to the same file, so the form must be loaded before OK
    ''' is used.
    ''' </summary>
    Private m_strIniPath As String = ""

    Public Sub New()
        Me.Text = "自動更新設定"
        Me.ClientSize = New Size(440, 130)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        chkUse.SetBounds(12, 12, 400, 24) : chkUse.Text = "起動時にプログラムを自動更新する"
        Dim lblPath As New Label With {.Text = "更新元フォルダ", .AutoSize = True, .Location = New Point(12, 50)}
        txtPath.SetBounds(110, 46, 318, 24)
        btnOk.SetBounds(236, 90, 90, 28) : btnOk.Text = "OK"
        btnCancel.SetBounds(338, 90, 90, 28) : btnCancel.Text = "ｷｬﾝｾﾙ"
        ' Enter saves through OK, and Esc closes without writing.
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {chkUse, lblPath, txtPath, btnOk, btnCancel})
    End Sub

    Private Sub frmAutoUpdate_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strVal As String = ""
        Com05_PathBuild(gstrRegDirNm, "FkHanbai.ini", m_strIniPath)
        Com05_IniGet(m_strIniPath, C_SECTION, "USE", strVal)
        ' Only "1" checks the box. A missing key or any other value leaves it unchecked.
        chkUse.Checked = (strVal = "1")
        ' Reset so that PATH never shows USE's value if the read leaves strVal as it was.
        strVal = ""
        Com05_IniGet(m_strIniPath, C_SECTION, "PATH", strVal)
        txtPath.Text = strVal
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Written as "1" or "0", the same values Load tests for. The path is trimmed before
        ' saving.
        Com05.Com05_IniSet(m_strIniPath, C_SECTION, "USE", If(chkUse.Checked, "1", "0"))
        Com05.Com05_IniSet(m_strIniPath, C_SECTION, "PATH", txtPath.Text.Trim)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel writes nothing, so the ini file keeps its previous values.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
