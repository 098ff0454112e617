' Saves supplier-master records edited on this form and resets the single-record panel to its
' new-record defaults. KousinSirsk gathers records from one of two sources, picked by m_curTaisyo:
' the list grid or the single-record panel. It tags each record with an add, update or delete
' instruction, writes one operation-log line per record, and passes the list to SirskWriteList.
' SirskWriteList writes the whole list in one transaction on m_clsSirsk.m_Com01 and commits only
' if every record succeeds; otherwise it rolls back. KobetuInitContorl sets the lblMode and
' lblCnter values that the single-record branch of KousinSirsk later reads, and the grid combo's
' drop-down handler opens a closing-type sub-screen.
Option Strict On
Option Explicit On

Imports GrapeCity.Win.Editors

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

#Region "　当画面のみで使用する処理　(関数)"

    ''' <summary>
    ''' DB更新メイン処理
    ''' </summary>
    ''' <returns>  0:正常 
    '''           -255:エラー 
    ''' </returns>
    Private Function KousinSirsk() As Integer

        ' Returns FUNCTION_NOMAL only when SirskWriteList gives no negative result. Any message
        ' placed in strErrMsg, whether by the write step or by an exception here, is shown once in
        ' the Finally block.
        Const THIS_METHOD_NAME As String = "KousinSirsk"

        Dim strErrMsg As String = ""
        Dim retIdx As Integer
        ' Stays empty when no grid row carries an action; SirskWriteList then returns success
        ' without opening a transaction.
        Dim listWriteData As New List(Of CLS_M42_Sirsk.gtypSirsk)        '抽出データ
        Dim typWriteData As New CLS_M42_Sirsk.gtypSirsk     'データ更新用
        Dim introwCnt As Integer
        ' Preset to the error value, so every exit before the success assignment returns -255,
        ' including Exit Try and exceptions.
        KousinSirsk = -255

        Try

            ' The grid branch can queue any number of rows with add, update or delete. The
            ' single-record branch queues exactly one record, and only as an add or an update.
            Select Case m_curTaisyo

                Case enmTaisyo.Itiran  '一覧レコード単位で修正

                    '一覧グリッド
                    With spdMaster.ActiveSheet

                        '各行について修正区分をチェック(最後の空白行は無視)
                        For introwCnt = 0 To .RowCount - 2

                            ' Reset at the top of each row; the Non test further down depends on
                            ' the instruction not carrying over from the previous row.
                            typWriteData.Initialize()

                            '新規データの場合、追加モード
                            '通常データの場合、チェック欄未チェック->更新モード
                            '通常データの場合、チェック欄チェック->削除モード
                            If .Cells(introwCnt, m_trkCol).Text = EDIT_STATUS_NEW Then

                                ' A new row whose delete box is ticked gets no instruction, so it
                                ' stays Non and is skipped below.
                                If CBool(.Cells(introwCnt, m_delCol).Value) = False Then
                                    typWriteData.KousinSiji = MstDef.defKousin.Add
                                End If
                            Else
                                ' For an existing row the delete box outranks the change flag, so
                                ' a row that was both edited and ticked is deleted, not updated.
                                If CBool(.Cells(introwCnt, m_delCol).Value) = True Then
                                    typWriteData.KousinSiji = MstDef.defKousin.Del
                                Else
                                    ' Only a change-column value of 1 produces an update; any
                                    ' other value leaves an existing, unticked row at Non.
                                    If CInt(.Cells(introwCnt, m_chgCol).Value) = 1 Then
                                        typWriteData.KousinSiji = MstDef.defKousin.Upd
                                    End If
                                End If
                            End If

                            ' Rows left at Non are neither logged nor queued, for example an
                            ' unchanged existing row or a ticked new row.
                            If typWriteData.KousinSiji = MstDef.defKousin.Non Then
                                Continue For
                            End If

                            '===============================================================
                            'コード
                            '===============================================================
                            typWriteData.CD = .Cells(introwCnt, enmCol.Cd).Text
                            ' Read for every action because the delete log line names the office
                            ' code; the add and update path reads the same cell again below.
                            typWriteData.JIGYOU_CD = .Cells(introwCnt, enmCol.JigyouCd).Text

                            '===============================================================
                            '追加モード、更新モードの場合、更新データ写し込み
                            '============================================================
                            If typWriteData.KousinSiji = MstDef.defKousin.Add Or
                                typWriteData.KousinSiji = MstDef.defKousin.Upd Then

                                ' Only add and update rows copy the fields below; a delete row
                                ' carries just the code (all FncDelete takes) and the office code
                                ' for its log line.
                                typWriteData.NM1 = .Cells(introwCnt, enmCol.Nm1).Text
                                typWriteData.NM2 = .Cells(introwCnt, enmCol.Nm2).Text

                                typWriteData.KEISYO_NM = .Cells(introwCnt, enmCol.KeisyoNm).Text
                                typWriteData.RM = .Cells(introwCnt, enmCol.Rm).Text
                                typWriteData.KM = .Cells(introwCnt, enmCol.Km).Text
                                ' Enum-typed fields go through CInt on the cell Value, so a
                                ' non-numeric value throws and the save ends in the Catch before
                                ' any database write.
                                typWriteData.GAIKOKU_FL = CType(CInt(.Cells(introwCnt, enmCol.GaikokuFl).Value), FKDef.genmGaikokuFl)

                                typWriteData.TUKA_CD = .Cells(introwCnt, enmCol.TukaCd).Text

                                typWriteData.POST_NO = .Cells(introwCnt, enmCol.PostNo).Text
                                typWriteData.ADR1 = .Cells(introwCnt, enmCol.Adr1).Text
                                typWriteData.ADR2 = .Cells(introwCnt, enmCol.Adr2).Text
                                typWriteData.ADR3 = .Cells(introwCnt, enmCol.Adr3).Text
                                typWriteData.ADR4 = .Cells(introwCnt, enmCol.Adr4).Text
                                typWriteData.TELNO = .Cells(introwCnt, enmCol.Telno).Text
                                typWriteData.FAXNO = .Cells(introwCnt, enmCol.Faxno).Text
                                typWriteData.MAIL = .Cells(introwCnt, enmCol.Mail).Text
                                typWriteData.URL = .Cells(introwCnt, enmCol.Url).Text

                                typWriteData.BIKOU = .Cells(introwCnt, enmCol.Bikou).Text
                                typWriteData.BIKOU2 = .Cells(introwCnt, enmCol.Bikou2).Text
                                typWriteData.BIKOU3 = .Cells(introwCnt, enmCol.Bikou3).Text

                                typWriteData.SIYO_KBN = CType(CInt(.Cells(introwCnt, enmCol.SiyoKbn).Value), FKDef.genmSiyoKbn)

                                typWriteData.SIRSK_KBN1 = .Cells(introwCnt, enmCol.SirskKbn1).Text
                                typWriteData.SIRSK_KBN2 = .Cells(introwCnt, enmCol.SirskKbn2).Text
                                typWriteData.SIRSK_KBN3 = .Cells(introwCnt, enmCol.SirskKbn3).Text
                                typWriteData.SIRSK_KBN4 = .Cells(introwCnt, enmCol.SirskKbn4).Text
                                typWriteData.SIRSK_KBN5 = .Cells(introwCnt, enmCol.SirskKbn5).Text

                                typWriteData.JIGYOU_CD = .Cells(introwCnt, enmCol.JigyouCd).Text
                                typWriteData.SIRSK_BNR_CD1 = .Cells(introwCnt, enmCol.SirskBnrCd1).Text
                                typWriteData.SIRSK_BNR_CD2 = .Cells(introwCnt, enmCol.SirskBnrCd2).Text
                                typWriteData.SIRSK_BNR_CD3 = .Cells(introwCnt, enmCol.SirskBnrCd3).Text
                                typWriteData.SIRSK_BNR_CD4 = .Cells(introwCnt, enmCol.SirskBnrCd4).Text
                                typWriteData.SIRSK_BNR_CD5 = .Cells(introwCnt, enmCol.SirskBnrCd5).Text
                                typWriteData.EIG_TNT_CD = .Cells(introwCnt, enmCol.EigTntCd).Text

                                typWriteData.SIRSK_SYUBETU = CType(CInt(.Cells(introwCnt, enmCol.SirskSyubetu).Value), FKDef.genmSirskSyubetu)

                                typWriteData.TIKU_CD = .Cells(introwCnt, enmCol.TikuCd).Text
                                typWriteData.OYA_FL = CType(CInt(.Cells(introwCnt, enmCol.OyaFl).Value), FKDef.genmOyaFl)

                                typWriteData.SIHSK_CD = .Cells(introwCnt, enmCol.SihskCd).Text
                                typWriteData.SIME_TYPE = CType(CInt(.Cells(introwCnt, enmCol.SimeType).Value), FKDef.genmSimeType)

                                typWriteData.KAISYU_CD_TUDO = .Cells(introwCnt, enmCol.KaisyuCdTudo).Text

                                typWriteData.SIME_YMD1 = CInt(.Cells(introwCnt, enmCol.SimeYmd1).Value)
                                typWriteData.KAISYU_CD1 = .Cells(introwCnt, enmCol.KaisyuCd1).Text

                                typWriteData.SIME_YMD2 = CInt(.Cells(introwCnt, enmCol.SimeYmd2).Value)
                                typWriteData.KAISYU_CD2 = .Cells(introwCnt, enmCol.KaisyuCd2).Text

                                typWriteData.SIME_YMD3 = CInt(.Cells(introwCnt, enmCol.SimeYmd3).Value)
                                typWriteData.KAISYU_CD3 = .Cells(introwCnt, enmCol.KaisyuCd3).Text

                                typWriteData.TAX_PROC_FL = CType(CInt(.Cells(introwCnt, enmCol.TaxProcFl).Value), FKDef.genmTaxProcFl)
                                typWriteData.GENKAKE_FL = CType(CInt(.Cells(introwCnt, enmCol.GenkakeFl).Value), FKDef.genmGenKakeFl)
                                typWriteData.TAX_HSU_FL = CType(CInt(.Cells(introwCnt, enmCol.TaxHsuFl).Value), FKDef.genmTaxHsuFl)
                                typWriteData.KNG_HSU_FL = CType(CInt(.Cells(introwCnt, enmCol.KngHsuFl).Value), FKDef.genmKngHsuFl)

                                typWriteData.TKA_SYURUI = CType(CInt(.Cells(introwCnt, enmCol.TkaSyurui).Value), FKDef.genmSirskTkaSyurui)

                                ' CInt rounds a fractional value to the nearest integer, with
                                ' halves going to the even one: 12.5 gives 12 and 13.5 gives 14.
                                typWriteData.TKA_KAKE_RATE = CInt(.Cells(introwCnt, enmCol.TkaKakeRate).Value)

                                typWriteData.GOTANTOU = .Cells(introwCnt, enmCol.Gotantou).Text

                                typWriteData.CHU_PRN_FL = CType(CInt(.Cells(introwCnt, enmCol.ChuPrnFl).Value), FKDef.genmChuPrnFL)
                                typWriteData.TESUURYO_FL = CType(CInt(.Cells(introwCnt, enmCol.TesuuryoFl).Value), FKDef.genmTesuuryoFl)
                                typWriteData.TEGATA_SITE = CInt(.Cells(introwCnt, enmCol.TegataSite).Value)

                                typWriteData.KOZA_CD = .Cells(introwCnt, enmCol.KozaCd).Text

                                typWriteData.SOUSAI_TOKSK_CD = .Cells(introwCnt, enmCol.SousaiTokskCd).Text

                                typWriteData.YAYOI_HJO = .Cells(introwCnt, enmCol.YayoiHjo).Text
                                typWriteData.BUGYO_TORISK = .Cells(introwCnt, enmCol.BugyoTorisk).Text
                                typWriteData.DAIJIN_HJO = .Cells(introwCnt, enmCol.DaijinHjo).Text

                                typWriteData.FB_FL = CType(CInt(.Cells(introwCnt, enmCol.FbFl).Value), FKDef.genmFbFl)
                                typWriteData.FB_BANK_CD = .Cells(introwCnt, enmCol.FbBankCd).Text
                                typWriteData.FB_BANK_NM = .Cells(introwCnt, enmCol.FbBankNm).Text
                                typWriteData.FB_BANK_KN = .Cells(introwCnt, enmCol.FbBankKn).Text
                                typWriteData.FB_SITEN_CD = .Cells(introwCnt, enmCol.FbSitenCd).Text
                                typWriteData.FB_SITEN_NM = .Cells(introwCnt, enmCol.FbSitenNm).Text
                                typWriteData.FB_SITEN_KN = .Cells(introwCnt, enmCol.FbSitenKn).Text
                                typWriteData.FB_KOZA_NO = .Cells(introwCnt, enmCol.FbKozaNo).Text
                                typWriteData.FB_KOZA_SYU = CType(CInt(.Cells(introwCnt, enmCol.FbKozaSyu).Value), FKDef.genmKozaSyu)
                                typWriteData.FB_KOZA_KN = .Cells(introwCnt, enmCol.FbKozaKn).Text
                                typWriteData.FB_TAKO_FL = CType(CInt(.Cells(introwCnt, enmCol.FbTakoFl).Value), FKDef.genmFbTakoFl)
                                typWriteData.FB_TESURYO_FL = CType(CInt(.Cells(introwCnt, enmCol.FbTesuryoFl).Value), FKDef.genmFbTesuryoFl)
                                ' CDec keeps the fee's fractional part, unlike the CInt
                                ' conversions around it.
                                typWriteData.FB_TESURYO = CDec(.Cells(introwCnt, enmCol.FbTesuryo).Value)
                                typWriteData.FB_FURI_HOU_FL = CType(CInt(.Cells(introwCnt, enmCol.FbFuriHouFl).Value), FKDef.genmFbFuriHouFl)

                                ' The INPMAN value comes from the global FK01.gstrInpMan, not from
                                ' the grid row.
                                typWriteData.INPMAN = FK01.gstrInpMan
                                typWriteData.CNTER = CInt(.Cells(introwCnt, enmCol.Cnter).Value)

                            End If

                            '処理書き込み
                            Select Case typWriteData.KousinSiji

                                ' Log lines are written while the list is still being built,
                                ' before any database write, so a batch that later rolls back
                                ' still leaves its log entries.
                                Case MstDef.defKousin.Del
                                    Call FK01.FK01_WriteOpeLog(OPERATION_NM_TOUROKU, OPERATION_NM_SAKUJO & ", 事業所コード: " + typWriteData.JIGYOU_CD + ", 仕入先コード: " + typWriteData.CD)

                                Case MstDef.defKousin.Upd
                                    Call FK01.FK01_WriteOpeLog(OPERATION_NM_TOUROKU, "更新" & ", 事業所コード: " + typWriteData.JIGYOU_CD + ", 仕入先コード: " + typWriteData.CD)

                                Case MstDef.defKousin.Add

                                    Call FK01.FK01_WriteOpeLog(OPERATION_NM_TOUROKU, OPERATION_NM_TUIKA & ", 事業所コード: " + typWriteData.JIGYOU_CD + ", 仕入先コード: " + typWriteData.CD)

                            End Select

                            '処理決定の場合は、データをセット
                            listWriteData.Add(typWriteData)
                        Next
                    End With

                ' The instruction is never Del here; only the mode label decides between add and
                ' update.
                Case enmTaisyo.Kobetu    ' レコード単位
                    '処理区分をセット
                    typWriteData.Initialize()

                    ' KobetuInitContorl sets lblMode to MODE_NEW, so a freshly initialised panel
                    ' saves as an add.
                    If Me.lblMode.Text = MODE_NEW Then
                        typWriteData.KousinSiji = MstDef.defKousin.Add
                    Else
                        typWriteData.KousinSiji = MstDef.defKousin.Upd
                    End If

                    '===============================================================
                    'コード
                    '===============================================================
                    typWriteData.CD = Me.txtCd.Text


                    '===============================================================
                    '更新データ写し込み
                    '============================================================
                    typWriteData.NM1 = Trim(Me.txtNm1.Text)
                    ' Free-text fields are trimmed on both ends. Code fields such as txtCd, the
                    ' currency code and the classification codes are stored exactly as typed.
                    typWriteData.NM2 = Trim(Me.txtNm2.Text)

                    typWriteData.KEISYO_NM = Trim(Me.cboKeisyoNm.Text)
                    typWriteData.RM = Trim(Me.txtRm.Text)
                    typWriteData.KM = Trim(Me.txtKm.Text)

                    ' Only the Yes radio is tested, so any other state, including neither radio
                    ' checked, stores the domestic value Uti.
                    If radGaikoku_Yes.Checked = True Then
                        '外国
                        typWriteData.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto
                    Else
                        '国内
                        typWriteData.GAIKOKU_FL = FKDef.genmGaikokuFl.Uti
                    End If

                    typWriteData.TUKA_CD = Me.txtTukaCd.Text

                    typWriteData.POST_NO = Trim(Me.txtPostNo.Text)
                    typWriteData.ADR1 = Trim(Me.txtAdr1.Text)
                    typWriteData.ADR2 = Trim(Me.txtAdr2.Text)
                    typWriteData.ADR3 = Trim(Me.txtAdr3.Text)
                    typWriteData.ADR4 = Trim(Me.txtAdr4.Text)
                    typWriteData.TELNO = Trim(Me.txtTelno.Text)
                    typWriteData.FAXNO = Trim(Me.txtFaxno.Text)
                    typWriteData.MAIL = Trim(Me.txtMail.Text)
                    typWriteData.URL = Trim(Me.txtUrl.Text)

                    typWriteData.BIKOU = Trim(Me.txtBikou.Text)
                    typWriteData.BIKOU2 = Trim(Me.txtBikou2.Text)
                    typWriteData.BIKOU3 = Trim(Me.txtBikou3.Text)

                    ' The value comes from the selected item's Tag, not from its displayed text.
                    typWriteData.SIYO_KBN = CType(Me.cboSiyoKbn.SelectedItem.Tag, FKDef.genmSiyoKbn)

                    typWriteData.SIRSK_KBN1 = Trim(Me.txtSirskKbn1.Text)
                    typWriteData.SIRSK_KBN2 = Trim(Me.txtSirskKbn2.Text)
                    typWriteData.SIRSK_KBN3 = Trim(Me.txtSirskKbn3.Text)
                    typWriteData.SIRSK_KBN4 = Trim(Me.txtSirskKbn4.Text)
                    typWriteData.SIRSK_KBN5 = Trim(Me.txtSirskKbn5.Text)

                    ' In this path the office code comes only from the combo's selected Tag, while
                    ' the grid path reads it from a cell.
                    typWriteData.JIGYOU_CD = CType(Me.cboJigyou.SelectedItem.Tag, String)
                    typWriteData.SIRSK_BNR_CD1 = Me.txtSirskBnrCd1.Text
                    typWriteData.SIRSK_BNR_CD2 = Me.txtSirskBnrCd2.Text
                    typWriteData.SIRSK_BNR_CD3 = Me.txtSirskBnrCd3.Text
                    typWriteData.SIRSK_BNR_CD4 = Me.txtSirskBnrCd4.Text
                    typWriteData.SIRSK_BNR_CD5 = Me.txtSirskBnrCd5.Text
                    typWriteData.EIG_TNT_CD = Me.txtEigTntCd.Text

                    ' Combo values are looked up by position, so each m_list list must be in the
                    ' same order as its combo's items. A SelectedIndex of -1 throws and the save
                    ' ends in the Catch.
                    typWriteData.SIRSK_SYUBETU = CType(m_listSirskSyubetu(Me.cboSirskSyubetu.SelectedIndex).value, FKDef.genmSirskSyubetu)

                    typWriteData.TIKU_CD = Me.txtTikuCd.Text

                    If Me.chkOyaFl.Checked = True Then
                        typWriteData.OYA_FL = FKDef.genmOyaFl.Oya
                    Else
                        typWriteData.OYA_FL = FKDef.genmOyaFl.Ko
                    End If

                    typWriteData.SIHSK_CD = Me.txtSihskCd.Text

                    ' Monthly is tested first, then weekly; if neither radio is checked the type
                    ' falls back to Tudo.
                    If Me.radSimeTuki.Checked = True Then
                        typWriteData.SIME_TYPE = FKDef.genmSimeType.Tuki
                    Else
                        If Me.radSimeSyu.Checked = True Then
                            typWriteData.SIME_TYPE = FKDef.genmSimeType.Syu
                        Else
                            typWriteData.SIME_TYPE = FKDef.genmSimeType.Tudo
                        End If
                    End If

                    typWriteData.KAISYU_CD_TUDO = Me.txtKaisyuCdTudo.Text

                    ' The closing-day combos are read by their text: "15" gives 15. Empty or
                    ' non-numeric text makes CInt throw, which ends the save in the Catch.
                    typWriteData.SIME_YMD1 = CInt(Me.cboSimeYmd1.Text)
                    typWriteData.KAISYU_CD1 = txtKaisyuCd1.Text

                    typWriteData.SIME_YMD2 = CInt(Me.cboSimeYmd2.Text)
                    typWriteData.KAISYU_CD2 = txtKaisyuCd2.Text

                    typWriteData.SIME_YMD3 = CInt(Me.cboSimeYmd3.Text)
                    typWriteData.KAISYU_CD3 = txtKaisyuCd3.Text

                    typWriteData.TAX_PROC_FL = CType(m_listTaxProcFl(Me.cboTaxProcFl.SelectedIndex).value, FKDef.genmTaxProcFl)
                    typWriteData.GENKAKE_FL = CType(m_listGenkakeFl(Me.cboGenkakeFl.SelectedIndex).value, FKDef.genmGenKakeFl)
                    typWriteData.TAX_HSU_FL = CType(m_listTaxHsuFl(Me.cboTaxHsuFl.SelectedIndex).value, FKDef.genmTaxHsuFl)
                    typWriteData.KNG_HSU_FL = CType(m_listKngHsuFL(Me.cboKngHsuFl.SelectedIndex).value, FKDef.genmKngHsuFl)

                    typWriteData.TKA_SYURUI = CType(m_listTkaSyurui(Me.cboTkaSyurui.SelectedIndex).value, FKDef.genmSirskTkaSyurui)

                    ' Same CInt rounding as in the grid path: a fractional rate is rounded to an
                    ' integer, halves to even.
                    typWriteData.TKA_KAKE_RATE = CInt(Me.txtTkaKakeRate.Value)

                    typWriteData.GOTANTOU = Trim(Me.txtGotantou.Text)

                    typWriteData.CHU_PRN_FL = CType(m_listChuPrnFl(Me.cboChuPrnFl.SelectedIndex).value, FKDef.genmChuPrnFL)
                    typWriteData.TESUURYO_FL = CType(m_listTesuuryoFl(Me.cboTesuuryoFl.SelectedIndex).value, FKDef.genmTesuuryoFl)
                    typWriteData.TEGATA_SITE = CInt(Me.txtTegataSite.Value)

                    typWriteData.KOZA_CD = Me.txtKozaCd.Text

                    typWriteData.SOUSAI_TOKSK_CD = Me.txtSousaiTokskCd.Text

                    typWriteData.YAYOI_HJO = Me.txtYayoiHjo.Text
                    typWriteData.BUGYO_TORISK = Me.txtBugyoTorisk.Text
                    ' PadLeft(4) right-aligns the code in four characters, so "12" becomes "  12";
                    ' a value of four or more characters is left unchanged.
                    typWriteData.DAIJIN_HJO = Me.txtDaijinHjo.Text.PadLeft(4)

                    If chkFbFl.Checked = True Then
                        typWriteData.FB_FL = FKDef.genmFbFl.Suru
                    Else
                        typWriteData.FB_FL = FKDef.genmFbFl.Sinai
                    End If

                    typWriteData.FB_BANK_CD = txtFbBankCd.Text
                    typWriteData.FB_BANK_NM = txtFbBankNm.Text
                    typWriteData.FB_BANK_KN = txtFbBankkn.Text

                    typWriteData.FB_SITEN_CD = txtFbSitenCd.Text
                    typWriteData.FB_SITEN_NM = txtFbSitenNm.Text
                    typWriteData.FB_SITEN_KN = txtFbSitenKn.Text

                    typWriteData.FB_KOZA_NO = txtFbKozaNo.Text

                    typWriteData.FB_KOZA_SYU = CType(m_listFbKozaSyu(Me.cboFbKozaSyu.SelectedIndex).value, FKDef.genmKozaSyu)
                    typWriteData.FB_KOZA_KN = txtFbKozaKn.Text
                    typWriteData.FB_TAKO_FL = CType(m_listFbTakoFl(Me.cboFbTakoFl.SelectedIndex).value, FKDef.genmFbTakoFl)
                    typWriteData.FB_TESURYO_FL = CType(m_listFbTesuryoFl(Me.cboFbTesuryoFl.SelectedIndex).value, FKDef.genmFbTesuryoFl)
                    typWriteData.FB_TESURYO = CDec(Me.txtFbTesuryo.Value)

                    typWriteData.FB_FURI_HOU_FL = CType(m_listFbFuriHouFl(Me.cboFbFuriHouFl.SelectedIndex).value, FKDef.genmFbFuriHouFl)

                    typWriteData.INPMAN = FK01.gstrInpMan
                    ' The counter label shows a number followed by 回, and removing that character
                    ' leaves the number. For example "3回" gives 3, and the "0回" set by
                    ' KobetuInitContorl gives 0.
                    typWriteData.CNTER = CInt(Replace(Me.lblCnter.Text, "回", ""))

                    ' Unlike the grid path, these log lines use the correction or addition
                    ' operation name and carry only the supplier code.
                    Select Case typWriteData.KousinSiji

                        Case MstDef.defKousin.Upd
                            Call FK01.FK01_WriteOpeLog(OPERATION_NM_SYUSEI, "仕入先コード: " + typWriteData.CD)

                        Case MstDef.defKousin.Add
                            Call FK01.FK01_WriteOpeLog(OPERATION_NM_TUIKA, "仕入先コード: " + typWriteData.CD)

                    End Select

                    '１レコードのデータをリストに
                    listWriteData.Add(typWriteData)

            End Select

            'レコードがある時仕入先マスタに書き込み
            retIdx = SirskWriteList(listWriteData, strErrMsg)

            ' Only a negative result counts as failure. In that case SirskWriteList has already
            ' placed its message in strErrMsg, and the Finally block shows it.
            Select Case retIdx
                Case Is < 0

                    'エラーが発生している場合には
                    '戻り値をエラー値にして戻ります。
                    Exit Try

            End Select

            KousinSirsk = FUNCTION_NOMAL    '処理正常終了

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the running method, so the message ends with this
            ' form's class name and KousinSirsk.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message() & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString() & vbNewLine & _
                        sf.GetMethod.Name

        Finally

            ' The message box appears for write-step errors and exceptions alike, but only when a
            ' message exists; a successful run leaves strErrMsg empty.
            If Not strErrMsg = "" Then
                MessageBox.Show(strErrMsg, TITLE_TOUROKU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function


    ''' <summary>
    ''' 仕入先マスタ登録処理
    ''' </summary>
    ''' <param name="PI_WriteData">書込対象データ</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ格納用</param>
    ''' <returns>  0:正常 
    '''           -255:エラー </returns>
    ''' <remarks></remarks>
    Private Function SirskWriteList(ByRef PI_WriteData As List(Of CLS_M42_Sirsk.gtypSirsk),
                                   ByRef PO_ErrMsg As String) As Integer

        ' Writes the records in list order, one FncDelete, FncInsert or FncUpdate call each,
        ' between BeginTrans and Commit. The first non-success result keeps the return at -255,
        ' and the Finally block rolls back everything this call has written.
        Const THIS_METHOD_NAME As String = "SirskWriteList"

        Dim intLpcnt As Integer            'カウンタ
        Dim writeData As CLS_M42_Sirsk.gtypSirsk    '書き込み対象１行
        Dim retIdx As Integer                       'リターン値
        ' True only between a successful BeginTrans and the Commit, so the Finally block rolls
        ' back only a transaction this call opened.
        Dim blnTransFlg As Boolean                  '排他制御フラグ

        SirskWriteList = -255

        Try

            ' Cleared first so that text already in the caller's variable is not mistaken for a
            ' new error.
            PO_ErrMsg = ""

            ' Both Nothing and an empty list count as success, and neither opens a transaction.
            If PI_WriteData Is Nothing Then
                SirskWriteList = FUNCTION_NOMAL
                Exit Try
            End If

            If PI_WriteData.Count = 0 Then
                SirskWriteList = FUNCTION_NOMAL
                Exit Try
            End If

            '排他制御開始
            If Not Com01Def.Com01Err.Ok = m_clsSirsk.m_Com01.BeginTrans Then
                'トランザクションの開始に失敗
                PO_ErrMsg = MSG_ERR_TRANS_NG
                ' No rollback follows this exit, because blnTransFlg is still False and no
                ' transaction started.
                Exit Try
            End If

            '正常開始
            blnTransFlg = True

            '件数分、登録
            For intLpcnt = 0 To PI_WriteData.Count - 1

                '書き込み対象の取得
                writeData = PI_WriteData.Item(intLpcnt)

                ' A record whose instruction matches none of the three cases falls through and is
                ' not written.
                Select Case writeData.KousinSiji

                    Case MstDef.defKousin.Del
                        ' A delete passes only the code; the record's other fields are not used.
                        retIdx = m_clsSirsk.FncDelete(writeData.CD, False, PO_ErrMsg)

                        ' For example, with three records, if the second call fails the loop stops
                        ' here. The third record is never attempted, and the rollback in Finally
                        ' also undoes the first.
                        If retIdx <> FUNCTION_NOMAL Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Add
                        retIdx = m_clsSirsk.FncInsert(writeData, False, PO_ErrMsg)

                        If retIdx <> FUNCTION_NOMAL Then
                            Exit Try
                        End If

                    Case MstDef.defKousin.Upd
                        retIdx = m_clsSirsk.FncUpdate(writeData, False, PO_ErrMsg)

                        If retIdx <> FUNCTION_NOMAL Then
                            Exit Try
                        End If

                End Select


            Next

            ' Reached only after every record succeeded. If Commit itself throws, blnTransFlg is
            ' still True, so the Finally block issues a rollback.
            m_clsSirsk.m_Com01.Commit()

            blnTransFlg = False

            SirskWriteList = FUNCTION_NOMAL    '処理正常終了

        Catch ex As Exception
            ' As in KousinSirsk, frame 0 puts this method's name into the message.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString() & vbNewLine & _
                        sf.GetMethod.Name

        Finally
            '処理失敗の時は Rollback
            If Not SirskWriteList = FUNCTION_NOMAL And
                blnTransFlg = True Then
                ' Clearing the flag right after the rollback means the transaction is rolled back
                ' once.
                m_clsSirsk.m_Com01.RollBack()
                blnTransFlg = False
            End If

        End Try

    End Function

    ''' <summary>
    ''' 個別画面コントロール初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub KobetuInitContorl()

        'モード表示
        Me.lblMode.Text = MODE_NEW
        ' Puts the single-record panel into new-record state: the mode label and body are hidden,
        ' the controls are cleared, each field gets its default, and sections are shown or hidden
        ' by global options.
        Me.lblMode.BackColor = FK01.gcolorModeNew
        Me.lblMode.Visible = False

        ' InitContainer resets the controls inside pnlKobetuBody first; the specific defaults
        ' below then overwrite some of them, so this order must stay.
        Me.pnlKobetuBody.Visible = False
        Dim ctlContainer As Control = Me.pnlKobetuBody
        Call InitContainer(ctlContainer)

        'コード
        Me.txtCd.Text = ""
        ' On a new record the code can be typed and is reachable by Tab.
        Me.txtCd.ReadOnly = False
        Me.txtCd.TabStop = True

        '国内・外国
        Me.radGaikoku_No.Checked = True
        ' The handler is called directly because setting Checked raises CheckedChanged only when
        ' the value actually changes. If the radio was already checked, its dependent settings
        ' would otherwise not be applied.
        Call radSiyoOn_CheckedChanged(Me.radGaikoku_No, Nothing)

        '使用区分
        Me.cboSiyoKbn.SelectedIndex = MstDef.GetValListIdx(m_listSiyoKbn, CStr(1))

        '事業所
        Dim objCombo As Object
        ' The office combo is preset to the login office only under the LoginJigyou setting;
        ' otherwise it keeps whatever InitContainer left.
        If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
            objCombo = Me.cboJigyou
            Call FK04.FK04_GetComboSelectIndex(objCombo, FK01.gstrInpJigyou, True, 0, 0)
        End If

        '仕入先分類
        Me.txtSirskBnrCd1.Text = m_DefaultSirskBnrCd
        ' Only the first of the five classification codes gets a default, and CdCheck runs on it
        ' right away; the name labels of the other four are cleared.
        Me.txtSirskBnrCd1.CdCheck()
        Me.lblSirskBnrNm2.Text = ""
        Me.lblSirskBnrNm3.Text = ""
        Me.lblSirskBnrNm4.Text = ""
        Me.lblSirskBnrNm5.Text = ""

        Me.lblTanRm.Text = ""

        '仕入先種別
        Me.cboSirskSyubetu.SelectedIndex = MstDef.GetValListIdx(m_listSirskSyubetu, CStr(0))

        Me.lblTikuRm.Text = ""

        '親フラグ
        Me.chkOyaFl.Checked = True
        ' The dependent items are set for the parent checkbox state that was just forced to True.
        Call SetStatusOyaIzonKoumoku(Me.chkOyaFl.Checked)

        Me.lblSihskRm.Text = ""
        Me.lblShaSim.Text = ""

        '締タイプ
        Me.radSimeTuki.Checked = True
        ' Called directly for the same reason as the foreign/domestic radio above: no event fires
        ' if the radio was already checked.
        Call radSimeTuki_CheckedChanged(Me.radSimeTuki, Nothing)

        '税処理
        Select Case FK01.gunyZEI_KEISAN
            ' The default tax-processing entry follows the global tax-calculation setting. The
            ' four listed settings map to list values 2, 1, 3 and 9, and any other setting maps to
            ' 0; GetValListIdx turns each value into a combo index.
            Case FKDef.genmZeiKeisan.DenpyoUti
                Me.cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(m_listTaxProcFl, CStr(2))
            Case FKDef.genmZeiKeisan.DenpyoSoto
                Me.cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(m_listTaxProcFl, CStr(1))
            Case FKDef.genmZeiKeisan.DenMeisaiSoto
                Me.cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(m_listTaxProcFl, CStr(3))
            Case FKDef.genmZeiKeisan.Nasi
                Me.cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(m_listTaxProcFl, CStr(9))
            Case Else
                Me.cboTaxProcFl.SelectedIndex = MstDef.GetValListIdx(m_listTaxProcFl, CStr(0))
        End Select

        Me.cboChuPrnFl.SelectedIndex = MstDef.GetValListIdx(m_listChuPrnFl, CStr(1))
        Me.cboTkaSyurui.SelectedIndex = MstDef.GetValListIdx(m_listTkaSyurui, CStr(1))
        ' The rate starts at 100; KousinSirsk reads it back through CInt.
        Me.txtTkaKakeRate.Value = 100D

        Me.lblKozaNm.Text = ""
        Me.lblSousaiTokskRm.Text = ""

        '会計ソフト
        If FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.None Then
            ' The accounting panel is only ever hidden here; when the setting is not None, its
            ' visibility is left as it was.
            Me.pnlKobetu_Kaikei.Visible = False
        End If

        'FB
        If FK01.gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then
            Me.pnlKobetu_Fb.Visible = True
        Else
            Me.pnlKobetu_Fb.Visible = False
        End If

        Me.chkFbFl.Checked = False
        ' The FB flag starts off, and the fee field is read-only.
        Me.txtFbTesuryo.ReadOnly = True

        objCombo = Me.cboFbTakoFl
        ' Both combos are preset to the item for value "2".
        Call FK04.FK04_GetComboSelectIndex(objCombo, CStr(2), True, 0, 0)
        objCombo = Me.cboFbKozaSyu
        Call FK04.FK04_GetComboSelectIndex(objCombo, CStr(2), True, 0, 0)

        ' The handler runs with Nothing for sender and e, so it must not depend on either
        ' argument.
        Call cboTesuuryoFl_SelectedIndexChanged(Nothing, Nothing)

        Me.lblMntYmd.Text = ""
        Me.lblInpman.Text = ""
        ' "0回" is the format KousinSirsk parses back to a counter of 0.
        Me.lblCnter.Text = "0回"

        '外国利用
        If FK01.gunyGAIKOKU_RIYO = FKDef.genmGaikokuRiyo.None Then
            ' With foreign use off, the currency field and the third and fourth address lines are
            ' hidden along with the foreign/domestic choice.
            Me.lblGaikoku_Title.Visible = False
            Me.pnlGaikoku.Visible = False
            Me.lblTukaCd_Title.Visible = False
            Me.txtTukaCd.Visible = False
            Me.txtAdr3.Visible = False
            Me.txtAdr4.Visible = False
        End If

        ' Runs after every default above has been set.
        Call InitKobetuModified()

    End Sub

#End Region

#Region "　当画面のみで使用する処理　(イベント)"

#Region "　コンボボックス　(一覧)"

    ''' <summary>
    ''' ｺﾝﾎﾞﾎﾞｯｸｽドロップクローズ時イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboItiranCombo_DropDownClose(sender As Object, e As EventArgs) Handles cboItiranCombo.DropDownClosed

        '===============================================================================
        '【 処 理 】: 締日選択画面を表示
        '【引 数 】: 
        '【戻り値 】: None
        '===============================================================================

        If m_curCol = 32 Then
            ' The sub-screen opens only when column index 32 is current and the closing combo's
            ' index 1 is chosen; any other column or choice does nothing.
            If Me.cboItiranCombo.SelectedIndex = 1 Then     '1:週締めの場合
                Call ShowSimeTypeSubGamen()
            End If
        End If

    End Sub

#End Region

#End Region

End Class
