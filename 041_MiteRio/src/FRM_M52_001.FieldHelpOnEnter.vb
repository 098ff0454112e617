' Shows a one-line help text in lblSetumei whenever one of the form's controls receives focus.
' Entry fields, combos, check boxes, radio buttons and the image controls share one Enter handler
' that picks a number by control name and passes it with 0 to ShowSetumei. Function-key buttons
' and the list-search controls share a second handler that writes fixed Japanese text straight
' into the label. Both handlers go by Control.Name, so renaming a control without updating its
' Case string sends it to the branch that blanks the label.
Option Strict On


Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Input
Imports GrapeCity.Win.Shortcut

Partial Friend Class FRM_M52_001
    Inherits FRM_COM01_001

#Region "コントロールイベント"

    ''' <summary>
    ''' Handles Enter for every input control in the detail area; each control that shares a help
    ''' entry is listed under one Case, so adding a control here also needs a Case below or its
    ''' focus will blank the label.
    ''' </summary>
    Private Sub txtCd_Enter(sender As Object, e As EventArgs) Handles txtCd.Enter,
        cboJigyou.Enter,
        txtNm1.Enter,
        txtNm2.Enter,
        txtKm.Enter,
        txtRm.Enter,
        cboTaniNm.Enter,
        txtHinBnrCd1.Enter,
        txtHinBnrCd2.Enter,
        txtHinBnrCd3.Enter,
        txtHinBnrCd4.Enter,
        txtHinBnrCd5.Enter,
        txtHinBnrCd6.Enter,
        radSiyoOn.Enter,
        radSiyoOff.Enter,
        txtTukaCd.Enter,
        txtHinKbn1.Enter,
        txtHinKbn2.Enter,
        txtHinKbn3.Enter,
        txtHinKbn4.Enter,
        txtHinKbn5.Enter,
        txtTaniJur.Enter,
        cboJurTaniNm.Enter,
        txtHiriSur.Enter,
        txtHatuLotto.Enter,
        txtLeadTime.Enter,
        cboKazeiSircd.Enter,
        txtTokskCd.Enter,
        txtSirskCd.Enter,
        cboKngHsuFl.Enter,
        cboKakerituYouhi.Enter,
        cboTankaFl.Enter,
        txtHgenTnkNuki.Enter,
        txtHuriTnkNuki.Enter,
        txtHuriTnkKomi.Enter,
        txtHsirTnkNuki.Enter,
        txtHsirTnkKomi.Enter,
        txtBugyoKariKmk.Enter,
        txtYayoiKariKmk.Enter,
        txtDaijinKariKmk.Enter,
        chkKariHjoFl.Enter,
        txtBugyoKariHjo.Enter,
        txtYayoiKariHjo.Enter,
        txtDaijinKariHjo.Enter,
        cboHinSyuCdJyu.Enter,
        cboHinSyuCdSir.Enter,
        cboHinSyuCdHtu.Enter,
        cboHinSyuCdUri.Enter,
        cboHinSyuCdNsk.Enter,
        cboHinSyuCdPrd.Enter,
        txtJanCd.Enter,
        txtSoukoCd.Enter,
        cboGenkaHou.Enter,
        cboYoteiSurYouhi.Enter,
        txtYoteiSur.Enter,
        cboZaikoYouhi.Enter,
        cboTanaHou.Enter,
        txtUriTnk1_Nuki.Enter,
        txtUriTnk1_Komi.Enter,
        txtUriTnk2_Nuki.Enter,
        txtUriTnk2_Komi.Enter,
        txtUriTnk3_Nuki.Enter,
        txtUriTnk3_Komi.Enter,
        txtUriTnk4_Nuki.Enter,
        txtUriTnk4_Komi.Enter,
        chkSyokeihiFl.Enter,
        cboKazeiUricd.Enter,
        txtGazoPath.Enter,
        btnGazoSansyo.Enter,
        picHinGazo.Enter,
        txtBikou.Enter,
        txtBikou2.Enter,
        txtBikou3.Enter

        ' The sender is cast to Control only to read its Name; the match is on the exact name
        ' string, not on the control object.
        Select Case CType(sender, Control).Name
            Case "txtCd"
                ' The second argument chooses the help entry shown by ShowSetumei; the first
                ' argument is 0 for every call in this handler.
                ShowSetumei(0, 3)
            Case "txtNm1"
                ShowSetumei(0, 4)

                ' Sets the GrapeCity IME reading output again on each focus entry, so that the
                ' reading of text typed into txtNm1 is written into txtKm as katakana while txtNm1
                ' has focus.
                Call ImeComp.SetReadingStringOutput(txtNm1, New ReadingStringOutput(txtKm, ReadingStringOutputMode.Katakana))
            Case "txtNm2"
                ShowSetumei(0, 5)
            Case "txtKm"
                ShowSetumei(0, 6)
            Case "txtRm"
                ShowSetumei(0, 7)
            Case "cboTaniNm"
                ShowSetumei(0, 8)
            Case "cboJigyou"
                ShowSetumei(0, 10)
            Case "txtJanCd"
                ShowSetumei(0, 11)
            Case "cboZaikoYouhi"
                ShowSetumei(0, 13)
            Case "txtSoukoCd"
                ShowSetumei(0, 14)
            Case "txtHinBnrCd1"
                ShowSetumei(0, 16)
            Case "txtHinBnrCd2"
                ShowSetumei(0, 18)
            Case "txtHinBnrCd3"
                ShowSetumei(0, 20)
            Case "txtHinBnrCd4"
                ShowSetumei(0, 22)
            Case "txtHinBnrCd5"
                ShowSetumei(0, 24)
            Case "txtHinBnrCd6"
                ShowSetumei(0, 26)
            Case "txtTukaCd"
                ShowSetumei(0, 28)
            Case "chkSyokeihiFl"
                ShowSetumei(0, 29)
            Case "txtBugyoKariKmk"
                ShowSetumei(0, 30)
            Case "txtYayoiKariKmk"
                ShowSetumei(0, 31)
            Case "txtDaijinKariKmk"
                ShowSetumei(0, 32)
            Case "chkKariHjoFl"
                ShowSetumei(0, 33)
            Case "txtBugyoKariHjo"
                ShowSetumei(0, 34)
            Case "txtYayoiKariHjo"
                ShowSetumei(0, 35)
            Case "txtDaijinKariHjo"
                ShowSetumei(0, 36)
            Case "cboKazeiUricd"
                ShowSetumei(0, 38)
            Case "cboKazeiSircd"
                ShowSetumei(0, 40)
            ' The six cboHinSyuCd combos all show help entry 42.
            Case "cboHinSyuCdHtu",
                "cboHinSyuCdSir",
                "cboHinSyuCdJyu",
                "cboHinSyuCdUri",
                "cboHinSyuCdNsk",
                "cboHinSyuCdPrd"
                ShowSetumei(0, 42)
            ' All five txtHinKbn fields share entry 53, so the help text does not tell the fields
            ' apart.
            Case "txtHinKbn1",
                "txtHinKbn2",
                "txtHinKbn3",
                "txtHinKbn4",
                "txtHinKbn5"

                ShowSetumei(0, 53)
            ' Both radio buttons of the pair show entry 103; the numbers in this Select are not in
            ' ascending order, so look up an entry by its number, not by its position.
            Case "radSiyoOn",
                "radSiyoOff"
                ShowSetumei(0, 103)
            Case "txtTaniJur"
                ShowSetumei(0, 75)
            Case "cboJurTaniNm"
                ShowSetumei(0, 76)
            Case "txtHiriSur"
                ShowSetumei(0, 77)
            Case "txtHatuLotto"
                ShowSetumei(0, 78)
            Case "txtLeadTime"
                ShowSetumei(0, 79)
            Case "txtTokskCd"
                ShowSetumei(0, 71)
            Case "txtSirskCd"
                ShowSetumei(0, 73)
            Case "cboKngHsuFl"
                ShowSetumei(0, 59)
            Case "cboKakerituYouhi"
                ShowSetumei(0, 61)
            Case "cboTanaHou"
                ShowSetumei(0, 63)
            Case "cboGenkaHou"
                ShowSetumei(0, 65)
            Case "cboYoteiSurYouhi"
                ShowSetumei(0, 67)
            Case "txtYoteiSur"
                ShowSetumei(0, 68)
            Case "cboTankaFl"
                ShowSetumei(0, 70)
            Case "txtHgenTnkNuki"
                ShowSetumei(0, 80)
            Case "txtHgenCaseTnkNuki"
                ShowSetumei(0, 81)
            ' The Nuki and Komi fields of one price share one entry, and the price entries step by
            ' two (82, 84, 86 ... 96), so each price pair uses only even numbers.
            Case "txtHuriTnkNuki", "txtHuriTnkKomi"
                ShowSetumei(0, 82)
            Case "txtHuriCaseTnkNuki", "txtHuriCaseTnkKomi"
                ShowSetumei(0, 84)
            Case "txtUriTnk1_Nuki", "txtUriTnk1_Komi"
                ShowSetumei(0, 86)
            Case "txtUriTnk2_Nuki", "txtUriTnk2_Komi"
                ShowSetumei(0, 88)
            Case "txtUriTnk3_Nuki", "txtUriTnk3_Komi"
                ShowSetumei(0, 90)
            Case "txtUriTnk4_Nuki", "txtUriTnk4_Komi"
                ShowSetumei(0, 92)
            Case "txtHsirTnkNuki", "txtHsirTnkKomi"
                ShowSetumei(0, 94)
            Case "txtHsirCaseTnkNuki", "txtHsirCaseTnkKomi"
                ShowSetumei(0, 96)
            Case "txtBikou"
                ShowSetumei(0, 98)
            Case "txtBikou2"
                ShowSetumei(0, 99)
            Case "txtBikou3"
                ShowSetumei(0, 100)
            ' The path box, its browse button and the picture box form one image input and all
            ' show entry 101.
            Case "txtGazoPath", "btnGazoSansyo", "picHinGazo"
                ShowSetumei(0, 101)
            ' Reached only when the focused control's name matches no Case, which clears any help
            ' text left by the previously focused control.
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub

#End Region

#Region "ファンクションボタンイベント"

    ''' <summary>
    ''' Handles Enter for the F5–F12 buttons and the list-search controls; unlike the handler above,
    ''' it writes its text directly instead of going through ShowSetumei.
    ''' </summary>
    Private Sub btnF5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Enter,
        btnF6.Enter,
        btnF7.Enter,
        btnF8.Enter,
        btnF9.Enter,
        btnF10.Enter,
        btnF11.Enter,
        btnF12.Enter,
        cboItiranJigyou.Enter,
        radSearchCd.Enter,
        radSearchNm.Enter,
        radSearchKm.Enter,
        txtJoken.Enter,
        btnHyoji.Enter

        Select Case CType(sender, Control).Name
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"
            Case "btnF7"
                ' F7 has no help text, so its focus leaves the label blank.
                lblSetumei.Text = ""
            Case "btnF8"
                ' Built from btnF8's current caption, read when the button gains focus, so the
                ' help text follows whatever caption the button shows at that moment; for a
                ' caption X it reads "【X】表示方法をXに変更します".
                lblSetumei.Text = "【" & btnF8.Text & "】表示方法を" & btnF8.Text & "に変更します"
            Case "btnF9"
                lblSetumei.Text = "【削除】表示中の商品を削除します"
            Case "btnF10"
                lblSetumei.Text = "【印刷、出力】商品の印刷、エクセル出力、テキスト出力します"
            Case "btnF11"
                lblSetumei.Text = "【複写】現在選択中の商品を新規商品に複写します"
            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case "cboItiranJigyou"
                lblSetumei.Text = "【事業所】指定した事業所で絞り込みます"
            Case "radSearchCd"
                ' Each search radio shows how its filter matches; for the name option, both name
                ' fields are searched.
                lblSetumei.Text = "【コード】コードを指定して絞り込みます。あいまい検索します"
            Case "radSearchNm"
                lblSetumei.Text = "【名称】名称を指定して絞り込みます。名称１と２をあいまい検索します"
            Case "radSearchKm"
                lblSetumei.Text = "【カナ】カナを指定して絞り込みます。あいまい検索します"
            Case "txtJoken"
                lblSetumei.Text = "【絞込条件】絞り込む文字を入力してください"
            Case "btnHyoji"
                lblSetumei.Text = "【表示】クリックすると指定した条件で一覧表示します"

            ' Clears the label for any sender whose name matches none of the cases above.
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub
#End Region

End Class
