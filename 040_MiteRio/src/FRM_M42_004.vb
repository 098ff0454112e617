''' <summary>
''' [FRM_M42_004]     複写 (F11): 表示中の仕入先を複写する新しい仕入先コードの入力。
''' 呼び出し元が txtNewSirskCd に元のコードを入れて開き、OK なら txtNewSirskCd を新規のコードとする。
''' </summary>
Public Class FRM_M42_004
    Inherits System.Windows.Forms.Form

    Public WithEvents txtNewSirskCd As New Ctl_GcColorText()
    Public WithEvents btnOK As New Button()
    Public WithEvents btnCancel As New Button()
    Private ReadOnly lblNewSirskCd As New Label()

    Public Sub New()
        MyBase.New()
        Me.Text = "仕入先の複写"
        Me.ClientSize = New Size(360, 100)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        lblNewSirskCd.SetBounds(12, 20, 130, 20) : lblNewSirskCd.Text = "複写先の仕入先コード"
        txtNewSirskCd.SetBounds(150, 17, 129, 19)
        txtNewSirskCd.Name = "txtNewSirskCd"
        '個別画面のコードと同じ入力 (半角英数字記号 14 バイト)
        txtNewSirskCd.Format = "Aa9#"
        txtNewSirskCd.MaxLength = 14
        txtNewSirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        txtNewSirskCd.ImeMode = ImeMode.Disable
        btnOK.SetBounds(180, 60, 80, 28) : btnOK.Text = "OK" : btnOK.Name = "btnOK"
        btnCancel.SetBounds(268, 60, 80, 28) : btnCancel.Text = "キャンセル" : btnCancel.Name = "btnCancel"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {lblNewSirskCd, txtNewSirskCd, btnOK, btnCancel})
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        txtNewSirskCd.Text = Trim(txtNewSirskCd.Text)
        If txtNewSirskCd.Text = "" Then
            MessageBox.Show("仕入先ｺｰﾄﾞを入力して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.ActiveControl = txtNewSirskCd
            Exit Sub
        End If
        'ダミーコードは入力不可 (個別画面のコード入力と同じ)
        If txtNewSirskCd.Text = "99999999999999" Then
            MessageBox.Show("99999999999999 はシステムで使用するため登録できません", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.ActiveControl = txtNewSirskCd
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
