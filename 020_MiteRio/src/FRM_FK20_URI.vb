''' <summary>
''' 売掛金・未収金内訳 (FRM_FK20_URI)。[P020b] が書くダイアログの、ビルドを通すだけの仮の宣言: 開くとすぐキャンセルで閉じる。
''' </summary>
Public Class FRM_FK20_URI
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal PI_Saiken As FK20.typFK20Saiken)
        MyBase.New()
        Me.Text = "売掛金・未収金内訳"
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
