''' <summary>
''' 税処理区分変更 (FRM_D11_009): g_nTaxProcFl を選び直す。都度締め (g_nSimeType) の得意先は請求時外税を選べない。
''' OK で g_nTaxProcFl に入れて閉じる。
''' </summary>
Public Class FRM_D11_009
    Inherits System.Windows.Forms.Form

    Private Shared ReadOnly TaxProcFls As FKDef.genmTaxProcFl() = {FKDef.genmTaxProcFl.SeiqSoto, FKDef.genmTaxProcFl.DenSoto,
                                                                 FKDef.genmTaxProcFl.DenMeisaiSoto, FKDef.genmTaxProcFl.DenUti, FKDef.genmTaxProcFl.Nasi}
    ''' <summary>
    ''' Display names in the same order as TaxProcFls. Radio button i stands for TaxProcFls(i).
    ''' </summary>
    Private Shared ReadOnly TaxProcNms As String() = {"請求時外税", "伝票毎外税", "伝票明細毎外税", "伝票毎内税", "税計算なし"}

    ''' <summary>
    ''' One radio button per tax class, indexed like TaxProcFls.
    ''' </summary>
    Friend radTaxProcFl(TaxProcFls.Length - 1) As RadioButton
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    Friend btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        MyBase.New()
        Me.Text = "税処理区分変更"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel

        Dim pnl As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(10)}
        For i As Integer = 0 To TaxProcFls.Length - 1
            ' The button matching the current g_nTaxProcFl starts checked. If none matches, none
            ' is checked until the user picks one.
            radTaxProcFl(i) = New RadioButton With {.Text = TaxProcNms(i), .AutoSize = True, .Checked = (TaxProcFls(i) = g_nTaxProcFl)}
            pnl.Controls.Add(radTaxProcFl(i))
        Next
        Dim btns As New FlowLayoutPanel With {.AutoSize = True}
        btns.Controls.AddRange({btnOk, btnCancel})
        pnl.Controls.Add(btns)
        Me.Controls.Add(pnl)
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' Finds the checked radio button. With none checked, OK does nothing and the dialog stays
        ' open.
        Dim idx As Integer = Array.FindIndex(radTaxProcFl, Function(r) r.Checked)
        If idx < 0 Then Exit Sub
        ' A customer on per-slip billing cannot use tax at billing time. The choice is refused and
        ' g_nTaxProcFl keeps its old value.
        If g_nSimeType = FKDef.genmSimeType.Tudo AndAlso TaxProcFls(idx) = FKDef.genmTaxProcFl.SeiqSoto Then
            MessageBox.Show("指定された得意先は締切形式が都度請求のため、税処理区分を請求時外税にすることはできません。",
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' g_nTaxProcFl is written only here, after the check passes. Cancel leaves it unchanged.
        g_nTaxProcFl = TaxProcFls(idx)
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
