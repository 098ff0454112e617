' Turns customer-master edits into a list of write records and saves them to the database in one
' transaction. KousinToksk reads either every changed row of the spreadsheet list or the single
' detail form, chooses add, update or delete for each, writes an operation log entry, and collects
' the records. TokskWriteList then applies them in list order through m_clsToksk, committing only
' when every write returns 0 and rolling back otherwise. Both functions return -255 on failure and
' 0 on success, and any error text ends up in one warning box shown by KousinToksk. A
' dropdown-close handler reacts to the closing-type column of the list.
Imports FarPoint.Win.Spread


Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001
#Region "独自関数"
#Region "登録（結合更新）"
    ''' <summary>
    ''' Returns -255 unless records were built and TokskWriteList returned 0. A failed write and a
    ''' thrown exception both leave the -255 and a message in strMsg, which the Finally block shows.
    ''' </summary>
    Private Function KousinToksk() As Integer
        Dim strMsg As String = ""
        Dim i As Integer
        ' Holds every record to write, in the order built. In list mode that is sheet row order,
        ' and TokskWriteList applies them in that order.
        Dim lstExecuteSQLToksk As New List(Of CLS_M32_Toksk.gtypToksk)
        ' One record variable is reused for every row. Initialize is called before each row so
        ' values from the previous row are reset.
        Dim typToksk As New CLS_M32_Toksk.gtypToksk
        ' Failure value by default; it is replaced with 0 only after a successful write.
        KousinToksk = -255

        Try
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    With Me.spdMaster.ActiveSheet

                        ' Stops one row before the last, so the sheet's final row is never read.
                        ' With RowCount 5, rows 0 to 3 are processed.
                        For i = 0 To .RowCount - 2
                            ' The KousinSiji check below relies on this reset, so a row that gets
                            ' no instruction is skipped instead of repeating the previous row's
                            ' action.
                            typToksk.Initialize()
                            '====================================='
                            '一覧から登録するデータの確定            '
                            '====================================='
                            If .Cells(i, m_trkCol).Text = "" Then 'データ追加の場合
                                ' An empty registration column means the row is new. A new row
                                ' with the delete box ticked gets no instruction, so it is dropped
                                ' without touching the database.
                                If CBool(.Cells(i, m_delCol).Value) = False Then 'チェックされてない
                                    '登録オブジェクトにセット
                                    typToksk.KousinSiji = MstDef.defKousin.Add 'データ追加
                                End If
                            Else 'データ変更の場合
                                ' For an existing row, a ticked delete box wins over the change
                                ' flag. A row that is neither ticked nor flagged with 1 keeps no
                                ' instruction.
                                If CBool(.Cells(i, m_delCol).Value) = True Then 'チェックされている
                                    'データ削除
                                    '登録オブジェクトにセット
                                    typToksk.KousinSiji = MstDef.defKousin.Del
                                ElseIf CInt(.Cells(i, m_chgCol).Value) = 1 Then  'データ更新
                                    '登録オブジェクトにセット
                                    typToksk.KousinSiji = MstDef.defKousin.Upd
                                End If
                            End If


                            ' Rows left with no instruction are neither logged nor added to the
                            ' write list.
                            If typToksk.KousinSiji <> 0 Then
                                '主キー
                                typToksk.CD = .Cells(i, ColNo_Itiran.CD).Text
                                ' Non-key fields are copied only for add and update, because
                                ' deletes need only the key.
                                If typToksk.KousinSiji = MstDef.defKousin.Add _
                                    Or typToksk.KousinSiji = MstDef.defKousin.Upd Then
                                    '主キー以外
                                    typToksk.NM1 = .Cells(i, ColNo_Itiran.NM1).Text
                                    typToksk.NM2 = .Cells(i, ColNo_Itiran.NM2).Text
                                    typToksk.KEISYO_NM = .Cells(i, ColNo_Itiran.KEISYO_NM).Text
                                    typToksk.RM = .Cells(i, ColNo_Itiran.RM).Text
                                    typToksk.KM = .Cells(i, ColNo_Itiran.KM).Text
                                    ' An empty cell has a Value of Nothing, which CType, CInt and
                                    ' CDec turn into 0 and CBool turns into False. Non-numeric
                                    ' text throws instead, and the Catch below reports it.
                                    typToksk.GAIKOKU_FL = CType(.Cells(i, ColNo_Itiran.GAIKOKU_FL).Value, FKDef.genmGaikokuFl)
                                    typToksk.TUKA_CD = .Cells(i, ColNo_Itiran.TUKA_CD).Text
                                    typToksk.POST_NO = .Cells(i, ColNo_Itiran.POST_NO).Text
                                    typToksk.ADR1 = .Cells(i, ColNo_Itiran.ADR1).Text
                                    typToksk.ADR2 = .Cells(i, ColNo_Itiran.ADR2).Text
                                    typToksk.ADR3 = .Cells(i, ColNo_Itiran.ADR3).Text
                                    typToksk.ADR4 = .Cells(i, ColNo_Itiran.ADR4).Text
                                    typToksk.TELNO = .Cells(i, ColNo_Itiran.TELNO).Text
                                    typToksk.FAXNO = .Cells(i, ColNo_Itiran.FAXNO).Text
                                    typToksk.MAIL = .Cells(i, ColNo_Itiran.MAIL).Text
                                    typToksk.URL = .Cells(i, ColNo_Itiran.URL).Text
                                    typToksk.BIKOU = .Cells(i, ColNo_Itiran.BIKOU).Text
                                    typToksk.BIKOU2 = .Cells(i, ColNo_Itiran.BIKOU2).Text
                                    typToksk.BIKOU3 = .Cells(i, ColNo_Itiran.BIKOU3).Text
                                    typToksk.SIYO_KBN = CType(.Cells(i, ColNo_Itiran.SIYO_KBN).Value, FKDef.genmSiyoKbn)
                                    typToksk.TOKSK_KBN1 = .Cells(i, ColNo_Itiran.TOKSK_KBN1).Text
                                    typToksk.TOKSK_KBN2 = .Cells(i, ColNo_Itiran.TOKSK_KBN2).Text
                                    typToksk.TOKSK_KBN3 = .Cells(i, ColNo_Itiran.TOKSK_KBN3).Text
                                    typToksk.TOKSK_KBN4 = .Cells(i, ColNo_Itiran.TOKSK_KBN4).Text
                                    typToksk.TOKSK_KBN5 = .Cells(i, ColNo_Itiran.TOKSK_KBN5).Text
                                    typToksk.JIGYOU_CD = .Cells(i, ColNo_Itiran.JIGYOU_CD).Text
                                    typToksk.TOKSK_BNR_CD1 = .Cells(i, ColNo_Itiran.TOKSK_BNR_CD1).Text
                                    typToksk.TOKSK_BNR_CD2 = .Cells(i, ColNo_Itiran.TOKSK_BNR_CD2).Text
                                    typToksk.TOKSK_BNR_CD3 = .Cells(i, ColNo_Itiran.TOKSK_BNR_CD3).Text
                                    typToksk.TOKSK_BNR_CD4 = .Cells(i, ColNo_Itiran.TOKSK_BNR_CD4).Text
                                    typToksk.TOKSK_BNR_CD5 = .Cells(i, ColNo_Itiran.TOKSK_BNR_CD5).Text
                                    typToksk.EIG_TNT_CD = .Cells(i, ColNo_Itiran.EIG_TNT_CD).Text
                                    typToksk.TOKSK_SYUBETU = CType(.Cells(i, ColNo_Itiran.TOKSK_SYUBETU).Value, FKDef.genmTokskSyubetu)
                                    typToksk.TIKU_CD = .Cells(i, ColNo_Itiran.TIKU_CD).Text
                                    typToksk.OYA_FL = CType(.Cells(i, ColNo_Itiran.OYA_FL).Value, FKDef.genmOyaFl)
                                    typToksk.SEQSK_CD = .Cells(i, ColNo_Itiran.SEQSK_CD).Text
                                    typToksk.NYUKIN_GRP_KBN = .Cells(i, ColNo_Itiran.NYUKIN_GRP_KBN).Text
                                    typToksk.SIME_TYPE = CType(.Cells(i, ColNo_Itiran.SIME_TYPE).Value, FKDef.genmSimeType)
                                    typToksk.KAISYU_CD_TUDO = .Cells(i, ColNo_Itiran.KAISYU_CD_TUDO).Text
                                    ' Closing days are read from the cell Value. Other numeric
                                    ' cells such as rates and note sites are converted the same
                                    ' way.
                                    typToksk.SIME_YMD1 = CInt(.Cells(i, ColNo_Itiran.SIME_YMD1).Value)
                                    typToksk.KAISYU_CD1 = .Cells(i, ColNo_Itiran.KAISYU_CD1).Text
                                    typToksk.SIME_YMD2 = CInt(.Cells(i, ColNo_Itiran.SIME_YMD2).Value)
                                    typToksk.KAISYU_CD2 = .Cells(i, ColNo_Itiran.KAISYU_CD2).Text
                                    typToksk.SIME_YMD3 = CInt(.Cells(i, ColNo_Itiran.SIME_YMD3).Value)
                                    typToksk.KAISYU_CD3 = .Cells(i, ColNo_Itiran.KAISYU_CD3).Text
                                    typToksk.CHUKET_MD = .Cells(i, ColNo_Itiran.CHUKET_MD).Text
                                    typToksk.CHUKET_KAISYU_CD = .Cells(i, ColNo_Itiran.CHUKET_KAISYU_CD).Text
                                    typToksk.HONKET_MD = .Cells(i, ColNo_Itiran.HONKET_MD).Text
                                    typToksk.HONKET_KAISYU_CD = .Cells(i, ColNo_Itiran.HONKET_KAISYU_CD).Text
                                    ' Removes the slashes from the displayed date text, so
                                    ' "yyyy/MM/dd" is stored as "yyyyMMdd".
                                    typToksk.YSN_T_DAY = Replace(.Cells(i, ColNo_Itiran.YSN_T_DAY).Text, "/", "")
                                    typToksk.YSN_T_GAK = CDec(.Cells(i, ColNo_Itiran.YSN_T_GAK).Value)
                                    typToksk.YSN_R_DAY = Replace(.Cells(i, ColNo_Itiran.YSN_R_DAY).Text, "/", "")
                                    typToksk.YSN_R_GAK = CDec(.Cells(i, ColNo_Itiran.YSN_R_GAK).Value)
                                    typToksk.TAX_PROC_FL = CType(.Cells(i, ColNo_Itiran.TAX_PROC_FL).Value, FKDef.genmTaxProcFl)
                                    typToksk.GENKAKE_FL = CType(.Cells(i, ColNo_Itiran.GENKAKE_FL).Value, FKDef.genmGenKakeFl)
                                    typToksk.TAX_HSU_FL = CType(.Cells(i, ColNo_Itiran.TAX_HSU_FL).Value, FKDef.genmTaxHsuFl)
                                    typToksk.KNG_HSU_FL = CType(.Cells(i, ColNo_Itiran.KNG_HSU_FL).Value, FKDef.genmKngHsuFl)
                                    typToksk.TKA_SYURUI = CType(.Cells(i, ColNo_Itiran.TKA_SYURUI).Value, FKDef.genmTokskTkaSyurui)
                                    typToksk.TKA_KAKE_RATE = CInt(.Cells(i, ColNo_Itiran.TKA_KAKE_RATE).Value)
                                    typToksk.GOTANTOU = .Cells(i, ColNo_Itiran.GOTANTOU).Text
                                    typToksk.MIT_PRN_FL = CType(.Cells(i, ColNo_Itiran.MIT_PRN_FL).Value, FKDef.genmMitPrnFl)
                                    typToksk.NHN_PRN_FL = CType(.Cells(i, ColNo_Itiran.NHN_PRN_FL).Value, FKDef.genmNhnPrnFl)
                                    typToksk.SEK_PRN_FL = CType(.Cells(i, ColNo_Itiran.SEK_PRN_FL).Value, FKDef.genmSekPrnFl)
                                    typToksk.GAI_JYU_PRN_FL = CType(.Cells(i, ColNo_Itiran.GAI_JYU_PRN_FL).Value, FKDef.genmGaiJyuPrnFl)
                                    typToksk.UNSOU_CD = .Cells(i, ColNo_Itiran.UNSOU_CD).Text
                                    typToksk.SOUFU_CD = .Cells(i, ColNo_Itiran.SOUFU_CD).Text
                                    typToksk.TESUURYO_FL = CType(.Cells(i, ColNo_Itiran.TESUURYO_FL).Value, FKDef.genmTesuuryoFl)
                                    typToksk.TEGATA_SITE = CInt(.Cells(i, ColNo_Itiran.TEGATA_SITE).Value)
                                    typToksk.KOZA_CD = .Cells(i, ColNo_Itiran.KOZA_CD).Text
                                    typToksk.SOUSAI_SIRSK_CD = .Cells(i, ColNo_Itiran.SOUSAI_SIRSK_CD).Text
                                    typToksk.IRAININ_NM = .Cells(i, ColNo_Itiran.IRAININ_NM).Text
                                    ' Turns the checkbox cell into 1 when ticked and 0 otherwise,
                                    ' the same 1/0 coding the detail branch uses.
                                    typToksk.JIDO_HIKI_YOUHI = If(CBool(.Cells(i, ColNo_Itiran.JIDO_HIKI_YOUHI).Value), 1, 0)
                                    typToksk.JIDO_HIKI_KOZA_FL = CInt(.Cells(i, ColNo_Itiran.JIDO_HIKI_KOZA_FL).Value)
                                    typToksk.JIDO_BANK_CD = .Cells(i, ColNo_Itiran.JIDO_BANK_CD).Text
                                    typToksk.JIDO_BANK_NM = .Cells(i, ColNo_Itiran.JIDO_BANK_NM).Text
                                    typToksk.JIDO_SITEN_CD = .Cells(i, ColNo_Itiran.JIDO_SITEN_CD).Text
                                    typToksk.JIDO_SITEN_NM = .Cells(i, ColNo_Itiran.JIDO_SITEN_NM).Text
                                    typToksk.JIDO_KOZA_SYU = CType(.Cells(i, ColNo_Itiran.JIDO_KOZA_SYU).Value, FKDef.genmKozaSyu)
                                    typToksk.JIDO_KOZA_NO = .Cells(i, ColNo_Itiran.JIDO_KOZA_NO).Text
                                    typToksk.JIDO_MEIGI = .Cells(i, ColNo_Itiran.JIDO_MEIGI).Text
                                    typToksk.YAYOI_HJO = .Cells(i, ColNo_Itiran.YAYOI_HJO).Text
                                    typToksk.BUGYO_TORISK = .Cells(i, ColNo_Itiran.BUGYO_TORISK).Text
                                    typToksk.DAIJIN_HJO = .Cells(i, ColNo_Itiran.DAIJIN_HJO).Text

                                    '排他制御
                                    typToksk.INPMAN = gstrInpMan
                                    ' Exclusive-control data: the current input user plus the
                                    ' counter the row was loaded with. Both are set only for add
                                    ' and update records.
                                    typToksk.CNTER = CInt(.Cells(i, ColNo_Itiran.CNTER).Value)

                                End If

                                ' The log entry is written while the record is collected, before
                                ' any database write. The entry therefore exists even if the
                                ' transaction later rolls back.
                                Select Case typToksk.KousinSiji
                                    Case MstDef.defKousin.Del
                                        FK01_WriteOpeLog("登録", "削除, " & _
                                                               "事業所コード：" & typToksk.JIGYOU_CD & ", " & _
                                                               "得意先コード:" & typToksk.CD)
                                    Case MstDef.defKousin.Upd
                                        FK01_WriteOpeLog("登録", "更新, " & _
                                                               "事業所コード：" & typToksk.JIGYOU_CD & ", " & _
                                                               "得意先コード:" & typToksk.CD)
                                    Case MstDef.defKousin.Add
                                        FK01_WriteOpeLog("登録", "追加, " & _
                                                               "事業所コード：" & typToksk.JIGYOU_CD & ", " & _
                                                               "得意先コード:" & typToksk.CD)
                                End Select

                                ' Only rows that got an instruction reach the write list.
                                lstExecuteSQLToksk.Add(typToksk)

                            End If

                        Next i
                    End With
                    Exit Select
                ' Detail mode always produces exactly one record.
                Case enmTaisyo.Detail
                    typToksk.Initialize()
                    '================================================'
                    '個別入力内容をオブジェクトへ設定                '
                    '================================================'
                    If lblMode.Text = "新規" Then
                        typToksk.KousinSiji = MstDef.defKousin.Add
                    Else
                        typToksk.KousinSiji = MstDef.defKousin.Upd
                    End If

                    '主キー情報セット
                    typToksk.CD = txtCd.Text

                    '主キー以外
                    typToksk.NM1 = Trim(txtNm1.Text)
                    typToksk.NM2 = Trim(txtNm2.Text)
                    typToksk.KEISYO_NM = Trim(cboKeisyoNm.Text)
                    typToksk.RM = Trim(txtRm.Text)
                    typToksk.KM = Trim(KanaName.Text)
                    ' GAIKOKU_FL is Soto when the Yes radio is checked and Uti in every other
                    ' case.
                    If radGaikoku_Yes.Checked = True Then
                        typToksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto
                    Else
                        typToksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Uti
                    End If
                    typToksk.TUKA_CD = txtTukaCd.Text
                    typToksk.POST_NO = Trim(txtPostNo.Text)
                    typToksk.ADR1 = Trim(txtAdr1.Text)
                    typToksk.ADR2 = Trim(txtAdr2.Text)
                    typToksk.ADR3 = Trim(txtAdr3.Text)
                    typToksk.ADR4 = Trim(txtAdr4.Text)
                    typToksk.TELNO = Trim(txtTelno.Text)
                    typToksk.FAXNO = Trim(FaxNumber.Text)
                    typToksk.MAIL = Trim(txtMail.Text)
                    typToksk.URL = Trim(txtUrl.Text)
                    typToksk.BIKOU = Trim(txtBikou.Text)
                    typToksk.BIKOU2 = Trim(txtBikou2.Text)
                    typToksk.BIKOU3 = Trim(txtBikou3.Text)
                    ' The enum value comes from the Tag of the selected item. If no item is
                    ' selected, SelectedItem is Nothing and reading Tag throws, which the Catch
                    ' reports.
                    typToksk.SIYO_KBN = CType(cboSiyoKbn.SelectedItem.Tag, FKDef.genmSiyoKbn)
                    typToksk.TOKSK_KBN1 = Trim(txtTokskKbn1.Text)
                    typToksk.TOKSK_KBN2 = Trim(txtTokskKbn2.Text)
                    typToksk.TOKSK_KBN3 = Trim(txtTokskKbn3.Text)
                    typToksk.TOKSK_KBN4 = Trim(txtTokskKbn4.Text)
                    typToksk.TOKSK_KBN5 = Trim(txtTokskKbn5.Text)
                    ' The business-site code is taken from the Tag of the selected item, not from
                    ' the displayed text.
                    typToksk.JIGYOU_CD = CStr(cboJigyou.SelectedItem.Tag)
                    typToksk.TOKSK_BNR_CD1 = txtTokskBnrCd1.Text
                    typToksk.TOKSK_BNR_CD2 = txtTokskBnrCd2.Text
                    typToksk.TOKSK_BNR_CD3 = txtTokskBnrCd3.Text
                    typToksk.TOKSK_BNR_CD4 = txtTokskBnrCd4.Text
                    typToksk.TOKSK_BNR_CD5 = txtTokskBnrCd5.Text
                    typToksk.EIG_TNT_CD = txtEigTntCd.Text
                    typToksk.TOKSK_SYUBETU = CType(cboTokskSyubetu.SelectedItem.Tag, FKDef.genmTokskSyubetu)
                    typToksk.TIKU_CD = txtTikuCd.Text
                    ' The checkbox picks Oya when checked and Ko otherwise.
                    If ParentAccountCheck.Checked Then
                        typToksk.OYA_FL = FKDef.genmOyaFl.Oya
                    Else
                        typToksk.OYA_FL = FKDef.genmOyaFl.Ko
                    End If
                    typToksk.SEQSK_CD = BillingCustomerCodeBox.Text
                    typToksk.NYUKIN_GRP_KBN = cboNyukinGrpKbn.Text.Trim()

                    ' Month closing wins if its radio is checked, then week. Any other state,
                    ' including none checked, falls back to Tudo.
                    If radSimeTuki.Checked = True Then
                        typToksk.SIME_TYPE = FKDef.genmSimeType.Tuki
                    ElseIf radSimeSyu.Checked Then
                        typToksk.SIME_TYPE = FKDef.genmSimeType.Syu
                    Else
                        typToksk.SIME_TYPE = FKDef.genmSimeType.Tudo
                    End If
                    typToksk.KAISYU_CD_TUDO = PerInvoiceCollectionCodeBox.Text
                    ' CInt on combo text throws for an empty or non-numeric entry, so a blank
                    ' closing day aborts the save through the Catch.
                    typToksk.SIME_YMD1 = CInt(cboSimeYmd1.Text)
                    typToksk.KAISYU_CD1 = txtKaisyuCd1.Text
                    typToksk.SIME_YMD2 = CInt(cboSimeYmd2.Text)
                    typToksk.KAISYU_CD2 = txtKaisyuCd2.Text
                    typToksk.SIME_YMD3 = CInt(cboSimeYmd3.Text)
                    typToksk.KAISYU_CD3 = txtKaisyuCd3.Text
                    ' Month and day texts are concatenated as they are, for example "03" and "15"
                    ' give "0315". No padding is added here.
                    typToksk.CHUKET_MD = cboChuketM.Text & cboChuketD.Text
                    typToksk.CHUKET_KAISYU_CD = txtChuketKaisyuCd.Text
                    typToksk.HONKET_MD = cboHonketM.Text & cboHonketD.Text
                    typToksk.HONKET_KAISYU_CD = txtHonketKaisyuCd.Text
                    typToksk.YSN_T_DAY = Trim(txtYsn_t_day.Text)
                    ' Amounts come from the Value of the numeric boxes, not from their text.
                    typToksk.YSN_T_GAK = CDec(txtYsn_t_gak.Value)
                    typToksk.YSN_R_DAY = Trim(txtYsn_r_day.Text)
                    typToksk.YSN_R_GAK = CDec(txtYsn_r_gak.Value)
                    typToksk.TAX_PROC_FL = CType(cboTaxProcFl.SelectedItem.Tag, FKDef.genmTaxProcFl)
                    typToksk.GENKAKE_FL = CType(cboGenkakeFl.SelectedItem.Tag, FKDef.genmGenKakeFl)
                    typToksk.TAX_HSU_FL = CType(cboTaxHsuFl.SelectedItem.Tag, FKDef.genmTaxHsuFl)
                    typToksk.KNG_HSU_FL = CType(cboKngHsuFl.SelectedItem.Tag, FKDef.genmKngHsuFl)
                    typToksk.TKA_SYURUI = CType(cboTkaSyurui.SelectedItem.Tag, FKDef.genmTokskTkaSyurui)
                    typToksk.TKA_KAKE_RATE = CInt(txtTkaKakeRate.Value)
                    typToksk.GOTANTOU = Trim(txtGotantou.Text)

                    typToksk.MIT_PRN_FL = CType(cboMitPrnFl.SelectedItem.Tag, FKDef.genmMitPrnFl)
                    typToksk.NHN_PRN_FL = CType(cboNhnPrnFl.SelectedItem.Tag, FKDef.genmNhnPrnFl)
                    typToksk.SEK_PRN_FL = CType(cboSekPrnFl.SelectedItem.Tag, FKDef.genmSekPrnFl)
                    typToksk.GAI_JYU_PRN_FL = CType(cboGaiJyuPrnFl.SelectedItem.Tag, FKDef.genmGaiJyuPrnFl)
                    typToksk.UNSOU_CD = txtUnsouCd.Text
                    typToksk.SOUFU_CD = txtSoufuCd.Text
                    typToksk.TESUURYO_FL = CType(cboTesuuryoFl.SelectedItem.Tag, FKDef.genmTesuuryoFl)
                    typToksk.TEGATA_SITE = CInt(txtTegataSite.Value)
                    typToksk.KOZA_CD = BankAccountCodeBox.Text
                    typToksk.SOUSAI_SIRSK_CD = txtSousaiSirskCd.Text

                    '依頼人名
                    typToksk.IRAININ_NM = txtIraininNm.Text.Trim()

                    '自動引き落とし
                    typToksk.JIDO_HIKI_YOUHI = If(AutoDebitRequiredCheck.Checked = True, 1, 0)
                    ' Stores 0 when the account-code radio is chosen and 1 otherwise, the reverse
                    ' direction from JIDO_HIKI_YOUHI's checked-means-1 rule.
                    typToksk.JIDO_HIKI_KOZA_FL = If(radJidoHikiKozaFl_KozaCd.Checked = True, 0, 1)
                    typToksk.JIDO_BANK_CD = txtJidoBankCd.Text
                    typToksk.JIDO_BANK_NM = txtJidoBankNm.Text
                    typToksk.JIDO_SITEN_CD = txtJidoSitenCd.Text
                    typToksk.JIDO_SITEN_NM = txtJidoSitenNm.Text
                    ' Futu when its radio is checked, Touza otherwise.
                    typToksk.JIDO_KOZA_SYU = If(radJidoKozaSyu_Futu.Checked = True, FKDef.genmKozaSyu.Futu, FKDef.genmKozaSyu.Touza)
                    typToksk.JIDO_KOZA_NO = txtJidoKozaNo.Text
                    typToksk.JIDO_MEIGI = txtJidoMeigi.Text

                    '弥生補助
                    typToksk.YAYOI_HJO = YayoiAuxText.Text
                    typToksk.BUGYO_TORISK = txtBugyoTorisk.Text
                    ' Left-pads with spaces to width 4, so "12" becomes "  12". Text of 4 or more
                    ' characters is unchanged.
                    typToksk.DAIJIN_HJO = MinistryAuxText.Text.PadLeft(4)

                    '排他制御用
                    typToksk.INPMAN = gstrInpMan
                    ' The counter label shows a suffix such as "3回". It is stripped before
                    ' conversion, giving 3. Any other non-numeric text throws.
                    typToksk.CNTER = CInt(Replace(lblCnter.Text, "回", ""))

                    ' Only update and add are possible here, so there is no delete case.
                    Select Case typToksk.KousinSiji
                        Case MstDef.defKousin.Upd
                            FK01_WriteOpeLog("修正", "得意先コード: " & typToksk.CD)
                        Case MstDef.defKousin.Add
                            FK01_WriteOpeLog("追加", "得意先コード: " & typToksk.CD)
                    End Select

                    ' The single record goes through the same transactional writer as the list
                    ' mode.
                    lstExecuteSQLToksk.Add(typToksk)
                    Exit Select
            End Select

            ' On failure, jumps past the success assignment, leaving -255. strMsg then holds the
            ' writer's message for the Finally block.
            If TokskWriteList(lstExecuteSQLToksk, strMsg) < 0 Then
                GoTo EndSub
            End If

            KousinToksk = 0
EndSub:
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names KousinToksk and its
            ' class, not the place where the exception was thrown.
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Runs for exceptions and for write failures alike. Nothing is shown while strMsg
            ' stays empty.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function


    ''' <summary>
    ''' トランザクション制御を行い、リストの内容をDBに書き込む
    ''' </summary>
    Private Function TokskWriteList(ByRef PI_WriteData As List(Of CLS_M32_Toksk.gtypToksk) _
                                      , ByRef PO_ErrMsg As String) As Integer

        '初期化
        TokskWriteList = -255
        ' True only while a transaction started here is open. The Finally block checks it so it
        ' rolls back only a transaction it owns.
        Dim blnTrans As Boolean
        Dim Ret As Integer
        Dim i As Integer
        Dim typWrite As CLS_M32_Toksk.gtypToksk

        Try
            PO_ErrMsg = ""
            ' Nothing to write counts as success and no transaction is opened. A list save with no
            ' changed rows therefore returns 0 without touching the database.
            If PI_WriteData Is Nothing Then
                TokskWriteList = 0
                Exit Function
            ElseIf PI_WriteData.Count = 0 Then
                TokskWriteList = 0
                Exit Function
            End If

            '============================================
            '開始処理（B/T,S/P1）
            '============================================
            'ロックされているテーブルがあれば、ここを通過しない。
            If m_clsToksk.m_Com01.BeginTrans() <> 0 Then
                ' Returns -255 with blnTrans still False, so the Finally block does not attempt a
                ' rollback.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            blnTrans = True

            With PI_WriteData
                ' Records are applied one at a time in list order, and the first non-zero result
                ' stops the loop.
                For i = 0 To PI_WriteData.Count - 1
                    typWrite = .Item(i)
                    '============================================
                    '更新処理（データ保存）
                    '============================================
                    Select Case typWrite.KousinSiji
                        Case MstDef.defKousin.Del '削除の場合
                            ' Deletes pass only the key code. The callee fills PO_ErrMsg, and Exit
                            ' Function leaves -255, so the Finally block rolls back everything
                            ' written so far.
                            Ret = m_clsToksk.FncDelete(typWrite.CD, False, PO_ErrMsg)
                            If Ret <> 0 Then Exit Function
                        Case MstDef.defKousin.Add '追加の場合
                            ' Inserts and updates pass the whole record, including INPMAN and
                            ' CNTER.
                            Ret = m_clsToksk.FncInsert(typWrite, False, PO_ErrMsg)
                            If Ret <> 0 Then Exit Function
                        Case MstDef.defKousin.Upd '変更の場合
                            Ret = m_clsToksk.FncUpdate(typWrite, False, PO_ErrMsg)
                            If Ret <> 0 Then Exit Function

                    End Select
                Next
            End With

            '============================================
            '正常終了
            '============================================
            m_clsToksk.m_Com01.Commit()
            ' Cleared right after the commit so the Finally block does not roll back committed
            ' work.
            blnTrans = False

            ' Set only after a successful commit, so any earlier exit, including an exception from
            ' Commit itself, keeps -255.
            TokskWriteList = 0
        Catch ex As Exception
            ' As in KousinToksk, frame 0 names this method rather than the throw site. The text is
            ' returned through PO_ErrMsg instead of being shown here.
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Rolls back when the result is not 0 and a transaction is still open. That covers
            ' each early Exit Function after BeginTrans and any exception, including one from
            ' Commit.
            If TokskWriteList <> 0 And blnTrans = True Then
                '============================================
                '異常終了
                '============================================
                m_clsToksk.m_Com01.RollBack()
                ' Marks the transaction closed after the rollback.
                blnTrans = False
            End If
        End Try
    End Function

#End Region

#End Region


    ''' <summary>
    ''' Reacts only while the current list column is the closing-type name column. Closing the
    ''' dropdown on any other column does nothing.
    ''' </summary>
    Private Sub cboItiranCombo_DropDownClosed(sender As Object, e As EventArgs) Handles cboItiranCombo.DropDownClosed
        If m_curCol = ColNo_Itiran.SIME_TYPE_NM Then
            ' Only the second item, index 1, opens ShowSimeTypeSubGamen. Other selections simply
            ' close the dropdown.
            If cboItiranCombo.SelectedIndex = 1 Then
                '締め日付を入力するサブ画面を表示する
                Call ShowSimeTypeSubGamen()
            End If
        End If
    End Sub

End Class
