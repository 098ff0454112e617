''' <summary>
''' 伝票設定 (FRM_D11_011)。[P020b] が書くダイアログの、ビルドを通すだけの仮の宣言: 開くとすぐキャンセルで閉じる。
''' </summary>
Public Class FRM_D11_011
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.Text = "伝票設定"
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
