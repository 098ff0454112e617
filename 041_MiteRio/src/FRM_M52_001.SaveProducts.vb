' Saves product master edits from this form to the database. KousinHin takes its records from one
' of two places, chosen by m_curTaisyo: the changed rows of the spreadsheet list, or the
' single-record detail controls. It turns each one into a CLS_M52_Hin.gtypHin with an add, update
' or delete instruction, writes one operation log entry per record and passes the whole list to
' HinWriteList. HinWriteList applies the records through m_clsHin inside one transaction on
' m_clsHin.m_Com01, and commits only if every call returns 0. Error text from either level travels
' back as a string, and KousinHin shows it in a single message box.
Partial Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Returns 0 when the records were written or nothing needed writing, and -255 on any failure.
    ''' The result starts at -255 and becomes 0 only as the last step of the Try, so any early exit
    ''' or exception leaves it negative. Failures are reported to the user here, not by the caller.
    ''' </summary>
    Private Function KousinHin() As Integer

        ' Holds the error text from HinWriteList or from the Catch block. The Finally shows it
        ' whenever it is non-empty, so a failure that leaves it empty returns -255 with no
        ' message.
        Dim strMsg As String = ""
        Dim intRow As Integer
        ' Every record to be written in this save, in the order it was built. It is empty when no
        ' row qualifies, and HinWriteList treats that as success.
        Dim writeData As New List(Of CLS_M52_Hin.gtypHin)
        ' A single working record reused for every row. Initialize clears it before each row is
        ' read, so values from one row can't carry over into the next.
        Dim typHin As New CLS_M52_Hin.gtypHin

        KousinHin = -255

        Try

            '// 選択中の対象別に更新
            Select Case m_curTaisyo

                ' List mode looks at every grid row and derives its instruction from the key
                ' column, the delete check cell and the change marker.
                Case enmTaisyo.Itiran

                    With spdMaster.ActiveSheet

                        ' The loop stops at RowCount - 2, so the last sheet row is never read;
                        ' with 5 rows, rows 0 to 3 are examined.
                        For intRow = 0 To .RowCount - 2

                            '// まっさらのオブジェクト
                            typHin.Initialize()

                            '// 更新指示
                            If .Cells(intRow, m_trkCol).Text = "" Then
                                '// KEYが空ならば新規
                                If CBool(.Cells(intRow, m_delCol).Value) = False Then
                                    '// 追加
                                    typHin.KousinSiji = defKousin.Add
                                End If
                            Else
                                '// KEY有り
                                If CBool(.Cells(intRow, m_delCol).Value) = True Then
                                    '// 削除
                                    typHin.KousinSiji = defKousin.Del
                                ElseIf CInt(.Cells(intRow, m_chgCol).Value) = 1 Then
                                    '// 更新
                                    typHin.KousinSiji = defKousin.Upd
                                End If
                            End If

                            ' A row still at defKousin.None is skipped. That covers a new row
                            ' whose delete box is ticked, and a keyed row that is neither ticked
                            ' for delete nor has a change marker of 1. For example, an empty key
                            ' with delete unticked gives Add, while key "A001" with delete ticked
                            ' gives Del even if the row was also changed.
                            If typHin.KousinSiji <> defKousin.None Then

                                '// 更新値セット
                                typHin.CD = .Cells(intRow, 3).Text
                                ' For a delete only the product code and office code are filled
                                ' in, and the other fields keep their Initialize values.
                                typHin.JIGYOU_CD = .Cells(intRow, 9).Text      '// 事業所コード

                                If typHin.KousinSiji = defKousin.Add Or typHin.KousinSiji = defKousin.Upd Then
                                    '// 追加 or 修正
                                    typHin.NM1 = .Cells(intRow, 4).Text        '// 名称１
                                    typHin.NM2 = .Cells(intRow, 5).Text        '// 名称２
                                    typHin.KM = .Cells(intRow, 6).Text          '// カナ名称
                                    typHin.RM = .Cells(intRow, 7).Text          '// 略名称
                                    typHin.TANI_NM = .Cells(intRow, 8).Text  '// 単位名称
                                    ' The usage class comes from column 102, far from the
                                    ' neighbouring fields. Every cell index here must match the
                                    ' sheet's column layout.
                                    typHin.SIYO_KBN = CInt(.Cells(intRow, 102).Value) '// 使用区分
                                    ' This repeats the assignment made above the If with the same
                                    ' cell, so the office code is identical for every instruction
                                    ' type.
                                    typHin.JIGYOU_CD = .Cells(intRow, 9).Text      '// 事業所コード
                                    typHin.JAN_CD = .Cells(intRow, 11).Text      '// JANコード
                                    ' CInt and CDec throw on cell values they cannot convert. That
                                    ' exception lands in the Catch and the message box, and
                                    ' nothing from this save is written because the list has not
                                    ' yet been passed on.
                                    typHin.ZAIKO_YOUHI = CInt(.Cells(intRow, 12).Value)      '// 在庫要否区分
                                    typHin.SOUKO_CD = .Cells(intRow, 14).Text          '// 倉庫コード
                                    typHin.HIN_BNR_CD1 = .Cells(intRow, 16).Text   '// 品分類コード１
                                    typHin.HIN_BNR_CD2 = .Cells(intRow, 18).Text   '// 品分類コード２
                                    typHin.HIN_BNR_CD3 = .Cells(intRow, 20).Text   '// 品分類コード３
                                    typHin.HIN_BNR_CD4 = .Cells(intRow, 22).Text   '// 品分類コード４
                                    typHin.HIN_BNR_CD5 = .Cells(intRow, 24).Text   '// 品分類コード５
                                    typHin.HIN_BNR_CD6 = .Cells(intRow, 26).Text   '// 品分類コード６
                                    typHin.TUKA_CD = .Cells(intRow, 28).Text      '// 通貨コード
                                    ' A blank or whitespace-only currency code is stored as "JPY".
                                    ' Only the test trims, so a non-blank value keeps any
                                    ' surrounding spaces.
                                    If typHin.TUKA_CD.Trim = "" Then
                                        typHin.TUKA_CD = "JPY"
                                    End If
                                    ' A ticked check cell stores 1, and anything CBool reads as
                                    ' False stores 0. The Object returned by IIf is converted on
                                    ' assignment.
                                    typHin.SYOKEIHI_FL = IIf(CBool(.Cells(intRow, 29).Value) = True, 1, 0)   '// 諸経費対象フラグ
                                    typHin.BUGYO_KARI_KMK = .Cells(intRow, 30).Text
                                    typHin.YAYOI_KARI_KMK = .Cells(intRow, 31).Text
                                    typHin.DAIJIN_KARI_KMK = .Cells(intRow, 32).Text
                                    ' All three 補助 flags read the same column 33, so they are
                                    ' always set together.
                                    typHin.BUGYO_KARI_HJO_FL = IIf(CBool(.Cells(intRow, 33).Value) = True, 1, 0)
                                    typHin.YAYOI_KARI_HJO_FL = IIf(CBool(.Cells(intRow, 33).Value) = True, 1, 0)
                                    typHin.DAIJIN_KARI_HJO_FL = IIf(CBool(.Cells(intRow, 33).Value) = True, 1, 0)
                                    typHin.BUGYO_KARI_HJO = .Cells(intRow, 34).Text
                                    typHin.YAYOI_KARI_HJO = .Cells(intRow, 35).Text
                                    typHin.DAIJIN_KARI_HJO = .Cells(intRow, 36).Text
                                    typHin.KAZEI_URICD = .Cells(intRow, 37).Text        '// 課税売上区分
                                    typHin.KAZEI_SIRCD = .Cells(intRow, 39).Text        '// 課税仕入区分
                                    typHin.HIN_SYU_CD_HTU = .Cells(intRow, 41).Text           '// 品種コード（発注）
                                    typHin.HIN_SYU_CD_SIR = .Cells(intRow, 43).Text           '// 品種コード（仕入）
                                    typHin.HIN_SYU_CD_JYU = .Cells(intRow, 45).Text           '// 品種コード（受注）
                                    typHin.HIN_SYU_CD_URI = .Cells(intRow, 47).Text           '// 品種コード（売上）
                                    typHin.HIN_SYU_CD_NSK = .Cells(intRow, 49).Text           '// 品種コード（在庫集計）
                                    typHin.HIN_SYU_CD_PRD = .Cells(intRow, 51).Text           '// 品種コード（製品在庫）
                                    typHin.HIN_KBN1 = .Cells(intRow, 53).Text                 '// 品区分１
                                    typHin.HIN_KBN2 = .Cells(intRow, 54).Text                 '// 品区分２
                                    typHin.HIN_KBN3 = .Cells(intRow, 55).Text                 '// 品区分３
                                    typHin.HIN_KBN4 = .Cells(intRow, 56).Text                 '// 品区分４
                                    typHin.HIN_KBN5 = .Cells(intRow, 57).Text                 '// 品区分５
                                    typHin.TANI_JUR = CDec(.Cells(intRow, 75).Value)      '// 単位重量
                                    typHin.JUR_TANI_NM = .Cells(intRow, 76).Text            '// 重量単位名称
                                    typHin.HIRI_SUR = CDec(.Cells(intRow, 77).Value)
                                    typHin.HATU_LOTTO = CDec(.Cells(intRow, 78).Value)      '// 発注ロット
                                    typHin.LEAD_TIME = CInt(.Cells(intRow, 79).Value)      '// リードタイム
                                    typHin.KNG_HSU_FL = CInt(.Cells(intRow, 58).Value)
                                    typHin.KAKERITU_YOUHI = CInt(.Cells(intRow, 60).Value)      '// 掛率要否区分
                                    typHin.TANA_HOU = CInt(.Cells(intRow, 62).Value)      '// 棚卸方法
                                    typHin.GENKA_HOU = CInt(.Cells(intRow, 64).Value)      '// 原価方法
                                    typHin.YOTEI_SUR_YOUHI = CInt(.Cells(intRow, 66).Value)      '// 予定数量要否区分
                                    typHin.YOTEI_SUR = CDec(.Cells(intRow, 68).Value)      '// 予定数量
                                    typHin.TANKA_FL = CInt(.Cells(intRow, 69).Value)      '// 単価登録要否フラグ
                                    typHin.TOKSK_CD = .Cells(intRow, 71).Text        '// 得意先コード
                                    typHin.SIRSK_CD = .Cells(intRow, 73).Text        '// 仕入先コード
                                    typHin.HGEN_TNK_NUKI = CDec(.Cells(intRow, 80).Value)      '// 発注(原価)単価(本体)
                                    typHin.HGEN_CASE_TNK_NUKI = CDec(.Cells(intRow, 81).Value)      '// 発注(原価)ケース単価(本体)
                                    typHin.HURI_TNK_NUKI = CDec(.Cells(intRow, 82).Value)      '// 振替単価(本体)
                                    typHin.HURI_TNK_KOMI = CDec(.Cells(intRow, 83).Value)      '// 振替単価(込)
                                    typHin.HURI_CASE_TNK_NUKI = CDec(.Cells(intRow, 84).Value)      '// 振替ケース単価(本体)
                                    typHin.HURI_CASE_TNK_KOMI = CDec(.Cells(intRow, 85).Value)      '// 振替ケース単価(込)
                                    typHin.URI_TNK1_NUKI = CDec(.Cells(intRow, 86).Value)      '// 売上単価1(本体)
                                    typHin.URI_TNK1_KOMI = CDec(.Cells(intRow, 87).Value)      '// 売上単価1(込)
                                    typHin.URI_TNK2_NUKI = CDec(.Cells(intRow, 88).Value)      '// 売上単価2(本体)
                                    typHin.URI_TNK2_KOMI = CDec(.Cells(intRow, 89).Value)      '// 売上単価2(込)
                                    typHin.URI_TNK3_NUKI = CDec(.Cells(intRow, 90).Value)      '// 売上単価3(本体)
                                    typHin.URI_TNK3_KOMI = CDec(.Cells(intRow, 91).Value)      '// 売上単価3(込)
                                    typHin.URI_TNK4_NUKI = CDec(.Cells(intRow, 92).Value)      '// 売上単価4(本体)
                                    typHin.URI_TNK4_KOMI = CDec(.Cells(intRow, 93).Value)      '// 売上単価4(込)
                                    typHin.HSIR_TNK_NUKI = CDec(.Cells(intRow, 94).Value)      '// 発注(仕入)単価(本体)
                                    typHin.HSIR_TNK_KOMI = CDec(.Cells(intRow, 95).Value)      '// 発注(仕入)単価(込)
                                    typHin.HSIR_CASE_TNK_NUKI = CDec(.Cells(intRow, 96).Value)      '// 発注(仕入)ケース単価(本体)
                                    typHin.HSIR_CASE_TNK_KOMI = CDec(.Cells(intRow, 97).Value)      '// 発注(仕入)ケース単価(込)
                                    typHin.BIKOU = .Cells(intRow, 98).Text          '// 備考
                                    typHin.BIKOU2 = .Cells(intRow, 99).Text          '// 備考２
                                    typHin.BIKOU3 = .Cells(intRow, 100).Text          '// 備考３
                                    ' The image path is the only text cell trimmed in list mode;
                                    ' the other cell texts are stored exactly as displayed.
                                    typHin.GAZO_PATH = Trim(.Cells(intRow, 101).Text)   '// 画像パス
                                    ' Stamps every added or updated record with the current
                                    ' operator held in FK01.
                                    typHin.INPMAN = FK01.gstrInpMan              '// 入力者
                                    ' The update counter shown in column 108 is carried with the
                                    ' record into the insert or update call.
                                    typHin.CNTER = CInt(.Cells(intRow, 108).Value)      '// 更新カウンタ

                                End If

                                ' The log entry is written before the database write, so a log
                                ' line exists even for a record that later fails and is rolled
                                ' back.
                                Select Case typHin.KousinSiji
                                    Case defKousin.Del
                                        FK01.FK01_WriteOpeLog("登録", "削除, 事業所コード: " & typHin.JIGYOU_CD & ", 商品コード: " & typHin.CD)
                                    Case defKousin.Upd
                                        FK01.FK01_WriteOpeLog("登録", "更新, 事業所コード: " & typHin.JIGYOU_CD & ", 商品コード: " & typHin.CD)
                                    Case defKousin.Add
                                        FK01.FK01_WriteOpeLog("登録", "追加, 事業所コード: " & typHin.JIGYOU_CD & ", 商品コード: " & typHin.CD)
                                End Select

                                '// 登録リストに追加
                                writeData.Add(typHin)

                            End If

                        Next

                    End With

                ' Single-record mode builds exactly one record from the detail controls. It is an
                ' add when the mode label reads 新規 and an update otherwise, so this path never
                ' produces a delete.
                Case enmTaisyo.Kobetu

                    '// まっさらのオブジェクト
                    typHin.Initialize()

                    '// 更新指示
                    If lblMode.Text = "新規" Then
                        '// 新規追加
                        typHin.KousinSiji = defKousin.Add
                    Else
                        '// 更新
                        typHin.KousinSiji = defKousin.Upd
                    End If

                    '// 更新値セット
                    typHin.CD = txtCd.Text                                    '// 商品コード
                    ' Names and several codes are trimmed here, unlike the cell texts in list
                    ' mode, so the same input can be stored differently depending on the mode
                    ' used.
                    typHin.NM1 = Trim(txtNm1.Text)                            '// 名称１
                    typHin.NM2 = Trim(txtNm2.Text)                            '// 名称２
                    typHin.KM = Trim(txtKm.Text)                              '// カナ名称
                    typHin.RM = Trim(txtRm.Text)                              '// 略名称
                    typHin.TANI_NM = Trim(cboTaniNm.Text)                     '// 単位名称
                    ' SelectedItem is read without a check. If a combo box has no selection, the
                    ' access throws and the save ends in the Catch with the message box.
                    typHin.JIGYOU_CD = cboJigyou.SelectedItem.Tag             '// 事業所コード
                    typHin.ZAIKO_YOUHI = CInt(cboZaikoYouhi.SelectedItem.Tag) '// 在庫要否区分
                    typHin.SOUKO_CD = txtSoukoCd.Text                         '// 倉庫コード
                    typHin.JAN_CD = Trim(txtJanCd.Text)                       '// JANコード
                    typHin.HIN_BNR_CD1 = txtHinBnrCd1.Text                    '// 品分類コード１
                    typHin.HIN_BNR_CD2 = txtHinBnrCd2.Text                    '// 品分類コード２
                    typHin.HIN_BNR_CD3 = txtHinBnrCd3.Text                    '// 品分類コード３
                    typHin.HIN_BNR_CD4 = txtHinBnrCd4.Text                    '// 品分類コード４
                    typHin.HIN_BNR_CD5 = txtHinBnrCd5.Text                    '// 品分類コード５
                    typHin.HIN_BNR_CD6 = txtHinBnrCd6.Text                    '// 品分類コード６
                    typHin.TUKA_CD = txtTukaCd.Text                           '// 通貨コード
                    ' Applies the same blank-to-"JPY" currency rule as list mode.
                    If typHin.TUKA_CD.Trim = "" Then
                        typHin.TUKA_CD = "JPY"
                    End If
                    typHin.SYOKEIHI_FL = IIf(chkSyokeihiFl.Checked = True, 1, 0) '// 諸経費対象フラグ
                    typHin.BUGYO_KARI_KMK = txtBugyoKariKmk.Text
                    typHin.YAYOI_KARI_KMK = txtYayoiKariKmk.Text
                    typHin.DAIJIN_KARI_KMK = txtDaijinKariKmk.Text
                    ' One check box drives all three 補助 flags, matching the single column used in
                    ' list mode.
                    typHin.BUGYO_KARI_HJO_FL = IIf(chkKariHjoFl.Checked = True, 1, 0)
                    typHin.YAYOI_KARI_HJO_FL = IIf(chkKariHjoFl.Checked = True, 1, 0)
                    typHin.DAIJIN_KARI_HJO_FL = IIf(chkKariHjoFl.Checked = True, 1, 0)
                    typHin.BUGYO_KARI_HJO = txtBugyoKariHjo.Text
                    typHin.YAYOI_KARI_HJO = txtYayoiKariHjo.Text
                    typHin.DAIJIN_KARI_HJO = txtDaijinKariHjo.Text
                    typHin.KAZEI_URICD = cboKazeiUricd.SelectedItem.Tag       '// 課税売上区分
                    typHin.KAZEI_SIRCD = cboKazeiSircd.SelectedItem.Tag       '// 課税仕入区分
                    typHin.HIN_SYU_CD_HTU = cboHinSyuCdHtu.SelectedItem.Tag     '// 品種コード（発注）
                    typHin.HIN_SYU_CD_SIR = cboHinSyuCdSir.SelectedItem.Tag     '// 品種コード（仕入）
                    typHin.HIN_SYU_CD_JYU = cboHinSyuCdJyu.SelectedItem.Tag     '// 品種コード（受注）
                    typHin.HIN_SYU_CD_URI = cboHinSyuCdUri.SelectedItem.Tag     '// 品種コード（売上）
                    typHin.HIN_SYU_CD_NSK = cboHinSyuCdNsk.SelectedItem.Tag     '// 品種コード（在庫集計）
                    typHin.HIN_SYU_CD_PRD = cboHinSyuCdPrd.SelectedItem.Tag     '// 品種コード（製品在庫）
                    typHin.HIN_KBN1 = txtHinKbn1.Text                       '// 品区分１
                    typHin.HIN_KBN2 = txtHinKbn2.Text                       '// 品区分２
                    typHin.HIN_KBN3 = txtHinKbn3.Text                       '// 品区分３
                    typHin.HIN_KBN4 = txtHinKbn4.Text                       '// 品区分４
                    typHin.HIN_KBN5 = txtHinKbn5.Text                       '// 品区分５
                    ' The numeric input controls are read through Value and converted with CDec or
                    ' CInt, so an unconvertible value ends the save in the Catch.
                    typHin.TANI_JUR = CDec(txtTaniJur.Value)           '// 単位重量
                    typHin.JUR_TANI_NM = Trim(cboJurTaniNm.Text)              '// 重量単位名称
                    typHin.HIRI_SUR = CDec(txtHiriSur.Value)
                    typHin.HATU_LOTTO = CDec(txtHatuLotto.Value)          '// 発注ロット
                    typHin.LEAD_TIME = CInt(txtLeadTime.Value)             '// リードタイム
                    typHin.KNG_HSU_FL = CInt(cboKngHsuFl.SelectedItem.Tag)
                    typHin.KAKERITU_YOUHI = CInt(cboKakerituYouhi.SelectedItem.Tag)     '// 掛率要否区分
                    typHin.TANA_HOU = CInt(cboTanaHou.SelectedItem.Tag)     '// 棚卸方法
                    typHin.GENKA_HOU = CInt(cboGenkaHou.SelectedItem.Tag)     '// 原価方法
                    typHin.YOTEI_SUR_YOUHI = CInt(cboYoteiSurYouhi.SelectedItem.Tag)     '// 予定数量要否区分
                    typHin.YOTEI_SUR = CDec(txtYoteiSur.Value)          '// 予定数量
                    typHin.TANKA_FL = CInt(cboTankaFl.SelectedItem.Tag)     '// 単価登録要否フラグ
                    typHin.TOKSK_CD = txtTokskCd.Text                         '// 得意先コード
                    typHin.SIRSK_CD = txtSirskCd.Text                         '// 仕入先コード
                    typHin.HGEN_TNK_NUKI = CDec(txtHgenTnkNuki.Value)         '// 発注(原価)単価(本体)
                    typHin.HGEN_CASE_TNK_NUKI = CDec(txtHgenCaseTnkNuki.Value)     '// 発注(原価)ケース単価(本体)
                    typHin.HURI_TNK_NUKI = CDec(txtHuriTnkNuki.Value)         '// 振替単価(本体)
                    typHin.HURI_TNK_KOMI = CDec(txtHuriTnkKomi.Value)         '// 振替単価(込)
                    typHin.HURI_CASE_TNK_NUKI = CDec(txtHuriCaseTnkNuki.Value)     '// 振替ケース単価(本体)
                    typHin.HURI_CASE_TNK_KOMI = CDec(txtHuriCaseTnkKomi.Value)     '// 振替ケース単価(込)
                    typHin.URI_TNK1_NUKI = CDec(txtUriTnk1_Nuki.Value)       '// 売上単価1(本体)
                    typHin.URI_TNK1_KOMI = CDec(txtUriTnk1_Komi.Value)       '// 売上単価1(込)
                    typHin.URI_TNK2_NUKI = CDec(txtUriTnk2_Nuki.Value)       '// 売上単価2(本体)
                    typHin.URI_TNK2_KOMI = CDec(txtUriTnk2_Komi.Value)       '// 売上単価2(込)
                    typHin.URI_TNK3_NUKI = CDec(txtUriTnk3_Nuki.Value)       '// 売上単価3(本体)
                    typHin.URI_TNK3_KOMI = CDec(txtUriTnk3_Komi.Value)       '// 売上単価3(込)
                    typHin.URI_TNK4_NUKI = CDec(txtUriTnk4_Nuki.Value)       '// 売上単価4(本体)
                    typHin.URI_TNK4_KOMI = CDec(txtUriTnk4_Komi.Value)       '// 売上単価4(込)
                    typHin.HSIR_TNK_NUKI = CDec(txtHsirTnkNuki.Value)        '// 発注(仕入)単価(本体)
                    typHin.HSIR_TNK_KOMI = CDec(txtHsirTnkKomi.Value)        '// 発注(仕入)単価(込)
                    typHin.HSIR_CASE_TNK_NUKI = CDec(txtHsirCaseTnkNuki.Value)    '// 発注(仕入)ケース単価(本体)
                    typHin.HSIR_CASE_TNK_KOMI = CDec(txtHsirCaseTnkKomi.Value)    '// 発注(仕入)ケース単価(込)
                    typHin.BIKOU = txtBikou.Text                        '// 備考
                    typHin.BIKOU2 = txtBikou2.Text                        '// 備考２
                    typHin.BIKOU3 = txtBikou3.Text                        '// 備考３
                    typHin.GAZO_PATH = Trim(txtGazoPath.Text)                   '// 画像パス
                    ' Any state other than radSiyoOn being checked, including neither button
                    ' checked, stores SiyoOff.
                    If radSiyoOn.Checked = True Then
                        typHin.SIYO_KBN = genmSiyoKbn.SiyoOn
                    Else
                        typHin.SIYO_KBN = genmSiyoKbn.SiyoOff         '// 使用区分
                    End If
                    typHin.INPMAN = FK01.gstrInpMan                          '// 入力者
                    ' The counter label shows the count followed by 回, so stripping that character
                    ' leaves the number: "3回" becomes 3. A label with no digits makes CInt throw.
                    typHin.CNTER = CInt(Replace(lblCnter.Text, "回", ""))   '// 更新カウンタ

                    ' Only Add and Upd can occur in this mode, so there is no delete case to log.
                    Select Case typHin.KousinSiji
                        Case defKousin.Add
                            FK01.FK01_WriteOpeLog("追加", "商品コード: " & typHin.CD)
                        Case defKousin.Upd
                            FK01.FK01_WriteOpeLog("修正", "商品コード: " & typHin.CD)
                    End Select

                    '// 登録リストに追加
                    writeData.Add(typHin)

            End Select

            '// 書込み処理
            If HinWriteList(writeData, strMsg) < 0 Then Exit Function

            ' Reached only when HinWriteList did not return a negative value. A negative return
            ' exits above with HinWriteList's message already in strMsg for the Finally.
            KousinHin = 0

        Catch ex As Exception
            ' A StackTrace created here starts at the current method, so frame 0 gives KousinHin
            ' and its class, which are appended to the exception text.
            Dim StMsg As New StackTrace()
            Dim StCall As StackFrame = StMsg.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & StCall.GetMethod.ReflectedType.ToString & vbCrLf & StCall.GetMethod.Name
        Finally
            If strMsg <> "" Then
                ' One box serves both failure routes, a message returned by HinWriteList and a
                ' caught exception, and it appears only when strMsg is non-empty.
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Writes the records in list order inside one transaction. It returns 0 on success or when
    ''' there is nothing to write, and -255 otherwise. PO_ErrMsg is cleared on entry and then filled
    ''' by the first failing call or by the Catch.
    ''' </summary>
    Private Function HinWriteList(ByRef PI_WriteData As List(Of CLS_M52_Hin.gtypHin), ByRef PO_ErrMsg As String) As Integer

        ' True only while a transaction opened by this method is still uncommitted. The Finally
        ' rolls back only in that state, so a failed BeginTrans is never rolled back.
        Dim blnIsBegin As Boolean = False
        Dim ii As Integer
        Dim intRtn As Integer
        Dim typHin As CLS_M52_Hin.gtypHin

        ' The result starts negative so that every Exit Function before the success assignment
        ' counts as a failure and lets the Finally roll back.
        HinWriteList = -255

        Try

            PO_ErrMsg = ""

            ' A missing or empty list returns success without opening a transaction.
            If PI_WriteData Is Nothing Then
                HinWriteList = 0
                Exit Function
            End If

            If PI_WriteData.Count = 0 Then
                HinWriteList = 0
                Exit Function
            End If

            ' Any nonzero result from BeginTrans ends the save with a fixed message. blnIsBegin is
            ' still False at that point, so no rollback follows.
            If m_clsHin.m_Com01.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            blnIsBegin = True

            ' Records are applied in the order they were added, which is grid row order. With rows
            ' Del A, Add B and Upd C, the delete runs first. The first nonzero return exits at
            ' once.
            For ii = 0 To PI_WriteData.Count - 1

                typHin = PI_WriteData.Item(ii)

                Select Case typHin.KousinSiji

                    Case defKousin.Del  '// 削除
                        ' Deletion is keyed by product code alone; the office code in the record
                        ' is not passed. Each call gets False as its second argument and writes
                        ' its own failure text into PO_ErrMsg.
                        intRtn = m_clsHin.FncDelete(typHin.CD, False, PO_ErrMsg)
                        If intRtn <> 0 Then Exit Function

                    Case defKousin.Add  '// 登録
                        intRtn = m_clsHin.FncInsert(typHin, False, PO_ErrMsg)
                        If intRtn <> 0 Then Exit Function

                    Case defKousin.Upd  '// 更新
                        intRtn = m_clsHin.FncUpdate(typHin, False, PO_ErrMsg)
                        If intRtn <> 0 Then Exit Function

                End Select

            Next

            ' Commit runs only after every record has succeeded, and blnIsBegin is cleared right
            ' after it so the Finally leaves the committed work alone. If Commit throws,
            ' blnIsBegin stays True and the result stays -255, so a rollback is attempted.
            m_clsHin.m_Com01.Commit()
            blnIsBegin = False

            HinWriteList = 0

        Catch ex As Exception
            Dim StMsg As New StackTrace()
            Dim StCall As StackFrame = StMsg.GetFrame(0)
            ' Builds the same exception text as KousinHin, naming HinWriteList and its class. The
            ' caller shows this text because PO_ErrMsg is passed ByRef.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StCall.GetMethod.ReflectedType.ToString & vbCrLf & StCall.GetMethod.Name
        Finally
            ' Example: with three records where the second FncInsert returns 1, the method leaves
            ' with -255 and blnIsBegin True. This rollback then also undoes the first record's
            ' write.
            If HinWriteList <> 0 And blnIsBegin = True Then
                m_clsHin.m_Com01.RollBack()
                blnIsBegin = False
            End If
        End Try

    End Function

End Class
