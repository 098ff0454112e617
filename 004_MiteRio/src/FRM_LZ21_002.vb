Imports MiteRio.ProductProfitSql

''' <summary>
''' 商品損益一覧表 詳細設定: 様式、並び順、抜粋条件 (全て0除外、利益率の以上/以下)、商品区分1～5 を
''' m_Joken に入れる。OK で閉じると呼び出し元が集計し直す。
''' </summary>
Public Class FRM_LZ21_002

    Private Sub FRM_LZ21_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A blank configured name falls back to a numbered label. For example, if gstrHIN_KBN3 is
        ' blank, the label reads "商品区分3".
        Dim names() As String = {gstrHIN_KBN1, gstrHIN_KBN2, gstrHIN_KBN3, gstrHIN_KBN4, gstrHIN_KBN5}
        Dim lbls() As Label = {lblHinKbn1, lblHinKbn2, lblHinKbn3, lblHinKbn4, lblHinKbn5}
        For i As Integer = 0 To 4
            lbls(i).Text = If(Trim(names(i)) = "", "商品区分" & (i + 1), names(i))
        Next

        With m_Joken
            ' If a stored value matches none of the radio buttons, none is checked. btnOk_Click
            ' then saves Keiri, ByCode or Over for that group.
            rdoKeiri.Checked = (.Reyout = Reyout.Keiri)
            rdoSales.Checked = (.Reyout = Reyout.Sales)
            rdoSortCd.Checked = (.Sort = Sort.ByCode)
            rdoSortKin.Checked = (.Sort = Sort.SonekiKin)
            rdoSortRitu.Checked = (.Sort = Sort.SonekiRitu)
            chkJogaiZero.Checked = .JogaiZero
            chkRitu.Checked = .Ritubasui
            ' Value is nullable, and btnOk_Click turns an empty box into 0.
            txtRitu.Value = .Ritu
            rdoOver.Checked = (.RituSwitch = RituSwitch.Over)
            rdoUnder.Checked = (.RituSwitch = RituSwitch.Under)
            txtHinKbn1.Text = .ProductClass1
            txtHinKbn2.Text = .ProductClass2
            txtHinKbn3.Text = .ProductClass3
            txtHinKbn4.Text = .ProductClass4
            txtHinKbn5.Text = .ProductClass5
        End With
        ' Called once after loading so the rate controls match the loaded checkbox before the user
        ' changes anything.
        SetRituEnabled()
    End Sub

    Private Sub chkRitu_CheckedChanged(sender As Object, e As EventArgs) Handles chkRitu.CheckedChanged
        SetRituEnabled()
    End Sub

    Private Sub SetRituEnabled()
        ' Disabled rate controls are still saved on OK; Ritubasui tells the caller whether to use
        ' them.
        txtRitu.Enabled = chkRitu.Checked
        pnlRituSwitch.Enabled = chkRitu.Checked
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        With m_Joken
            .Reyout = If(rdoSales.Checked, Reyout.Sales, Reyout.Keiri)
            If rdoSortKin.Checked Then
                .Sort = Sort.SonekiKin
            ElseIf rdoSortRitu.Checked Then
                .Sort = Sort.SonekiRitu
            Else
                .Sort = Sort.ByCode
            End If
            .JogaiZero = chkJogaiZero.Checked
            .Ritubasui = chkRitu.Checked
            ' CInt rounds halves to even, so 12.5 is stored as 12 and 13.5 as 14.
            .Ritu = CInt(If(txtRitu.Value, 0D))
            .RituSwitch = If(rdoUnder.Checked, RituSwitch.Under, RituSwitch.Over)
            .ProductClass1 = Trim(txtHinKbn1.Text)
            .ProductClass2 = Trim(txtHinKbn2.Text)
            .ProductClass3 = Trim(txtHinKbn3.Text)
            .ProductClass4 = Trim(txtHinKbn4.Text)
            .ProductClass5 = Trim(txtHinKbn5.Text)
        End With
        ' Setting DialogResult on a modal form closes it and returns OK to the caller. Only this
        ' handler writes m_Joken, so closing any other way leaves the conditions unchanged.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
