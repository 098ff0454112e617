''' <summary>
''' 商品在庫一覧表 詳細設定: 倉庫の事業所と倉庫、商品区分1～5、商品コード頭桁の集計、最終仕入日・最終売上日、
''' 在庫状態、除外条件を m_Joken に入れる。OK で閉じると呼び出し元が集計し直す。
''' </summary>
Public Class FRM_LZ11_002

    Private Sub FRM_LZ11_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""
        ' Each label takes its caption from the configured division name. A blank name falls back
        ' to a numbered caption, so index 2 with a blank name shows 商品区分3.
        Dim names() As String = {gstrHIN_KBN1, gstrHIN_KBN2, gstrHIN_KBN3, gstrHIN_KBN4, gstrHIN_KBN5}
        Dim lbls() As Label = {lblHinKbn1, lblHinKbn2, lblHinKbn3, lblHinKbn4, lblHinKbn5}
        For i As Integer = 0 To 4
            lbls(i).Text = If(Trim(names(i)) = "", "商品区分" & (i + 1), names(i))
        Next
        ' A failed combo fill only shows the message. The rest of the dialog is still filled from
        ' m_Joken.
        If FK04.FK04_SetCombo_Jigyou(True, strErrMsg, cboSokJigyou) < 0 Then
            MessageBox.Show(strErrMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' Controls are filled from the module-level m_Joken, so reopening the dialog shows the
        ' last settings confirmed with OK. Closing any other way leaves m_Joken untouched, because
        ' only btnOk_Click writes it.
        With m_Joken
            FK04.FK04_GetComboSelectIndex(cboSokJigyou, .SokJigyouCd, True, 0, 0)
            txtSoukoCd.Text = .SoukoCd
            txtSoukoCd.CdCheck()
            txtHinKbn1.Text = .HinKbn1
            txtHinKbn2.Text = .HinKbn2
            txtHinKbn3.Text = .HinKbn3
            txtHinKbn4.Text = .HinKbn4
            txtHinKbn5.Text = .HinKbn5
            ' Keta is kept as text. Blank means no value, and anything else is converted to a
            ' decimal for the numeric box.
            txtKeta.Value = If(Trim(.Keta) = "", Nothing, CType(CDec(.Keta), Decimal?))
            txtLastSirYmd.Text = .LastSirYmd
            txtLastUriYmd.Text = .LastUriYmd
            ' Only the radio button that matches Zaiko is checked. With any other value none is
            ' checked, and OK then stores NoCheck.
            rdoWareOnly.Checked = (.Zaiko = ZaikoJotai.WareOnly)
            rdoKoeOnly.Checked = (.Zaiko = ZaikoJotai.KoeOnly)
            rdoNoCheck.Checked = (.Zaiko = ZaikoJotai.NoCheck)
            chkJogaiHassei0.Checked = .Jogai_Hassei0
            chkJogaiStartZan0.Checked = .Jogai_StartZan0
            chkJogaiEndZan0.Checked = .Jogai_EndZan0
            chkJogaiAll0.Checked = .Jogai_All0
        End With
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        With m_Joken
            .SokJigyouCd = If(cboSokJigyou.SelectedItem Is Nothing, "", Trim(CStr(cboSokJigyou.SelectedItem.Tag)))
            .SoukoCd = Trim(txtSoukoCd.Text)
            .HinKbn1 = Trim(txtHinKbn1.Text)
            .HinKbn2 = Trim(txtHinKbn2.Text)
            .HinKbn3 = Trim(txtHinKbn3.Text)
            .HinKbn4 = Trim(txtHinKbn4.Text)
            .HinKbn5 = Trim(txtHinKbn5.Text)
            ' Only a positive value is stored, as whole-number text, so 3 becomes "3". An empty
            ' box or 0 stores "".
            .Keta = If(txtKeta.Value.HasValue AndAlso txtKeta.Value.Value > 0, CStr(CInt(txtKeta.Value.Value)), "")
            .LastSirYmd = Trim(txtLastSirYmd.Text)
            .LastUriYmd = Trim(txtLastUriYmd.Text)
            If rdoWareOnly.Checked Then
                .Zaiko = ZaikoJotai.WareOnly
            ElseIf rdoKoeOnly.Checked Then
                .Zaiko = ZaikoJotai.KoeOnly
            Else
                .Zaiko = ZaikoJotai.NoCheck
            End If
            .Jogai_Hassei0 = chkJogaiHassei0.Checked
            .Jogai_StartZan0 = chkJogaiStartZan0.Checked
            .Jogai_EndZan0 = chkJogaiEndZan0.Checked
            .Jogai_All0 = chkJogaiAll0.Checked
        End With
        ' Setting DialogResult closes the dialog when it was shown modally and hands the OK result
        ' back to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
