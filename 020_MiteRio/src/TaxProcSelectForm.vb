''' <summary>
''' 消費税 (TaxProcSelectForm)。[P020b] が書くダイアログの、ビルドを通すだけの仮の宣言: 開くとすぐキャンセルで閉じる。
''' </summary>
Public Class TaxProcSelectForm
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal PI_TaxProcFl As FkDefinitions.genmTaxProcFl)
        MyBase.New()
        Me.Text = "消費税"
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
