''' <summary>
''' 伝票複写 (FRM_D11_004)。[P020b] が書くダイアログの、ビルドを通すだけの仮の宣言: 開くとすぐキャンセルで閉じる。
''' </summary>
Public Class FRM_D11_004
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal PI_Toksk As CLS_M32_Toksk)
        MyBase.New()
        Me.Text = "伝票複写"
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
