' Shows the shared g_sMemo in an editable box; OK saves the edited text back, while Cancel leaves
' it unchanged.
Imports GrapeCity.Win.Editors

Public Class FRM_D11_002

    Private Sub FRM_D11_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'コメント表示
        txtMemo.ContentAlignment = ContentAlignment.TopLeft
        'メモを表示
        txtMemo.Text = g_sMemo

    End Sub

    '[OK]ボタンクリック
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        'メモを登録
        g_sMemo = txtMemo.Text
        ' The caller sees OK from ShowDialog and can then read the updated g_sMemo.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    '[キャンセル]ボタンクリック
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
