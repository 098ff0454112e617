''' <summary>
''' 税処理区分変更 (FRM_D11_009)。[P020b] が書くダイアログの、ビルドを通すだけの仮の宣言: 開くとすぐキャンセルで閉じる。
''' </summary>
Public Class FRM_D11_009
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.Text = "税処理区分変更"
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
