' Loads the list grid in the background and handles function keys F5, F6, F7 and F8 for the list
' and individual panels. bgWorkerHyoji_DoWork builds the search conditions in the shared
' MDL_M42_Main.m_clsSirsk.m_Joken from the filter controls and calls GetSirsk to fill m_sirskData.
' bgWorkerHyoji_RunWorkerCompleted then reads e.Result and, if it is not negative, copies
' m_sirskData into spdMaster and sets up the grid. DoWork must finish before the completed handler
' reads m_sirskData, and the BackgroundWorker guarantees that order. F5 validates the current
' panel and then starts bgWorkerKousin, F6 clears the current panel and F8 switches between
' panels; the F6 and F8 prompts depend on btnF5.Enabled.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports System.ComponentModel
Imports FarPoint.Win.Spread

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

#Region "非同期処理"

#Region "DoWork"
    ''' <summary>
    ''' DOWORK　一覧表示
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        ' Stays empty on success; any non-empty value is shown in the Finally block.
        Dim strErrMsg As String = "" ' エラーメッセージ

        Try

            ' The result is set to a negative value before any work, so an exception leaves
            ' e.Result negative and RunWorkerCompleted treats the run as failed.
            e.Result = -255
            Dim RtnVal As Integer = -255

            With MDL_M42_Main.m_clsSirsk.m_Joken
                ' Conditions are reset first, so flags from an earlier search do not carry over
                ' into the bit sums added below.
                .Initialize()

                ' SimeType is a bit sum of the three checkboxes, 1, 2 and 4. For example, the
                ' first and third checked give 1 + 4 = 5, and all three give 7.
                If chkFindSimeTuki.Checked = True Then
                    .SimeType += 1
                End If
                If chkFindSimeSyu.Checked = True Then
                    .SimeType += 2
                End If
                If chkFindSimeTudo.Checked = True Then
                    .SimeType += 4
                End If

                ' TaxProcKbn is built the same way with weights 2, 4, 1 and 16, so checking
                ' chkFindTaxProcSoto and chkFindTaxProcNasi gives 2 + 16 = 18.
                If chkFindTaxProcSoto.Checked = True Then
                    .TaxProcKbn += 2
                End If
                If chkFindTaxProcUti.Checked = True Then
                    .TaxProcKbn += 4
                End If
                If chkFindTaxProcIkkatu.Checked = True Then
                    .TaxProcKbn += 1
                End If
                If chkFindTaxProcNasi.Checked = True Then
                    .TaxProcKbn += 16
                End If
                ' Both boxes checked maps to All and one box maps to its own value. With neither
                ' checked, GaikokuFl keeps whatever Initialize left.
                If chkFindGakikokuUti.Checked = True And chkFindGakikokuSoto.Checked = True Then
                    .GaikokuFl = CLS_M42_Sirsk.enmFindGaikokuFl.All
                ElseIf chkFindGakikokuUti.Checked = True Then
                    .GaikokuFl = CLS_M42_Sirsk.enmFindGaikokuFl.Uti
                ElseIf chkFindGakikokuSoto.Checked = True Then
                    .GaikokuFl = CLS_M42_Sirsk.enmFindGaikokuFl.Soto
                End If

                ' Text inputs are copied as typed, except the address, which is trimmed because it
                ' is used as a pattern field.
                .SihskCd = txtFindSihskCd.Text
                .SimeYmd_Any = txtFindSimebi.Text
                .Adr_Like = txtFindAdr.Text.Trim
                .SirskBnrCd1 = txtFindSirskBnrCd1.Text
                .SirskBnrCd2 = txtFindSirskBnrCd2.Text
                .SirskBnrCd3 = txtFindSirskBnrCd3.Text
                .SirskBnrCd4 = txtFindSirskBnrCd4.Text
                .SirskBnrCd5 = txtFindSirskBnrCd5.Text
                .TikuCd = txtFindTikuCd.Text

                ' An item whose Tag is blank after trimming leaves JigyouCd untouched, so no
                ' business-unit filter is applied.
                If Not CStr(cboItiranJigyou.SelectedItem.Tag).Trim = "" Then
                    .JigyouCd = CStr(cboItiranJigyou.SelectedItem.Tag)
                End If

                Dim strJoken As String = ""
                ' txtJoken is trimmed and read through Invoke, so the write to its Text runs on
                ' the UI thread while this method runs on the worker thread.
                Me.Invoke(New MethodInvoker(Sub()
                                                txtJoken.Text = Trim(txtJoken.Text)
                                                strJoken = txtJoken.Text
                                            End Sub))
                ' The keyword goes into exactly one pattern field. It goes to the code when
                ' radSearchCd is checked, the Km field when radSearchKm is checked, and the name
                ' field otherwise. An empty keyword sets none of them.
                If strJoken <> "" Then
                    If radSearchCd.Checked = True Then
                        .Cd_Like = strJoken
                    ElseIf radSearchKm.Checked = True Then
                        .Km_Like = strJoken
                    Else
                        .Nm_Like = strJoken
                    End If
                End If

            End With

            ' GetSirsk runs with the conditions built above and puts the matched rows in
            ' m_sirskData. Its return code becomes e.Result, and a negative code sends
            ' RunWorkerCompleted down the error path.
            RtnVal = MDL_M42_Main.m_clsSirsk.GetSirsk(m_sirskData, strErrMsg)
            e.Result = RtnVal

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method after the exception text.
            Dim strSRC As New StackTrace()
            Dim sf As StackFrame = strSRC.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & sf.GetMethod.Name
        Finally
            ' The message box is raised here, in DoWork's Finally block, whenever an error text
            ' was built.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

#End Region

#Region "ProgressChanged"
    ''' <summary>
    ''' ProgressChanged　一覧表示
    ''' </summary>
    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub
#End Region

#Region "CompleteRun"
    ''' <summary>
    ''' e.RunWorkerCompleted
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        ' Passed to FK01_FncToTopGamenEx on the error path and shown in Finally if anything sets
        ' it.
        Dim strErrMsg As String = "" ' エラーメッセージ

        Try
            ' バックグラウンド処理のエラー
            If CInt(e.Result) < 0 Then
                SubChangeMode(MyMode.InitErr)
                FK01.FK01_FncToTopGamenEx(Me.Handle, strErrMsg)
                Exit Try
            End If

            With spdMaster.ActiveSheet
                ' The grid gets one row per loaded record, and the rows are filled in the loop
                ' below. With zero records, the styling, the fill and the lock are all skipped.
                .RowCount = m_sirskData.Count
                If .RowCount <> 0 Then
                    ' Style order matters. The delete column gets its own style, then the whole
                    ' range from Cd to the last column gets the text style, and the following
                    ' lines override specific columns afterwards. Reordering would let the broad
                    ' text style overwrite the integer and right-aligned columns.
                    .Cells(0, enmCol.DelBtn, .RowCount - 1, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                    .Cells(0, enmCol.Cd, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    .Cells(0, enmCol.TegataSite, .RowCount - 1, enmCol.TegataSite).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, enmCol.FbTesuryo, .RowCount - 1, enmCol.FbTesuryo).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, enmCol.TkaKakeRate, .RowCount - 1, enmCol.TkaKakeRate).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, enmCol.Cnter, .RowCount - 1, enmCol.Cnter).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, enmCol.BugyoTorisk, .RowCount - 1, enmCol.BugyoTorisk).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(0, enmCol.DaijinHjo, .RowCount - 1, enmCol.DaijinHjo).StyleName = C_STYLENAME_TEXT_RIGHT
                    ' Row i of the sheet mirrors m_sirskData.Item(i). String fields go through the
                    ' Trim function, which also turns a Nothing value into an empty string.
                    For intRow As Integer = 0 To m_sirskData.Count - 1
                        .Cells(intRow, enmCol.Cd).Text = Trim(m_sirskData.Item(intRow).CD)
                        .Cells(intRow, enmCol.Nm1).Text = Trim(m_sirskData.Item(intRow).NM1)
                        .Cells(intRow, enmCol.Nm2).Text = Trim(m_sirskData.Item(intRow).NM2)
                        .Cells(intRow, enmCol.KeisyoNm).Text = Trim(m_sirskData.Item(intRow).KEISYO_NM)
                        .Cells(intRow, enmCol.Rm).Text = Trim(m_sirskData.Item(intRow).RM)
                        .Cells(intRow, enmCol.Km).Text = Trim(m_sirskData.Item(intRow).KM)


                        ' Each coded flag fills two columns: the raw code as text, and the display
                        ' name that MstDef.GetValListNm looks up for that code in the matching
                        ' list in MDL_M42_Main.
                        .Cells(intRow, enmCol.GaikokuFl).Text = CStr(m_sirskData.Item(intRow).GAIKOKU_FL)
                        .Cells(intRow, enmCol.GaikokuFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listGaikokuFl, m_sirskData.Item(intRow).GAIKOKU_FL)
                        .Cells(intRow, enmCol.TukaCd).Text = Trim(m_sirskData.Item(intRow).TUKA_CD)

                        .Cells(intRow, enmCol.PostNo).Text = Trim(m_sirskData.Item(intRow).POST_NO)
                        .Cells(intRow, enmCol.Adr1).Text = Trim(m_sirskData.Item(intRow).ADR1)
                        .Cells(intRow, enmCol.Adr2).Text = Trim(m_sirskData.Item(intRow).ADR2)
                        .Cells(intRow, enmCol.Adr3).Text = Trim(m_sirskData.Item(intRow).ADR3)
                        .Cells(intRow, enmCol.Adr4).Text = Trim(m_sirskData.Item(intRow).ADR4)

                        .Cells(intRow, enmCol.Telno).Text = Trim(m_sirskData.Item(intRow).TELNO)
                        .Cells(intRow, enmCol.Faxno).Text = Trim(m_sirskData.Item(intRow).FAXNO)
                        .Cells(intRow, enmCol.Mail).Text = Trim(m_sirskData.Item(intRow).MAIL)
                        .Cells(intRow, enmCol.Url).Text = Trim(m_sirskData.Item(intRow).URL)

                        .Cells(intRow, enmCol.Bikou).Text = Trim(m_sirskData.Item(intRow).BIKOU)
                        .Cells(intRow, enmCol.Bikou2).Text = Trim(m_sirskData.Item(intRow).BIKOU2)
                        .Cells(intRow, enmCol.Bikou3).Text = Trim(m_sirskData.Item(intRow).BIKOU3)

                        .Cells(intRow, enmCol.SirskKbn1).Text = Trim(m_sirskData.Item(intRow).SIRSK_KBN1)
                        .Cells(intRow, enmCol.SirskKbn2).Text = Trim(m_sirskData.Item(intRow).SIRSK_KBN2)
                        .Cells(intRow, enmCol.SirskKbn3).Text = Trim(m_sirskData.Item(intRow).SIRSK_KBN3)
                        .Cells(intRow, enmCol.SirskKbn4).Text = Trim(m_sirskData.Item(intRow).SIRSK_KBN4)
                        .Cells(intRow, enmCol.SirskKbn5).Text = Trim(m_sirskData.Item(intRow).SIRSK_KBN5)

                        .Cells(intRow, enmCol.JigyouCd).Text = Trim(m_sirskData.Item(intRow).JIGYOU_CD)
                        .Cells(intRow, enmCol.JigyouRm).Text = Trim(m_sirskData.Item(intRow).JIGYOU_RM)

                        .Cells(intRow, enmCol.SirskBnrCd1).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_CD1)
                        .Cells(intRow, enmCol.SirskBnrNm1).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_NM1)
                        .Cells(intRow, enmCol.SirskBnrCd2).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_CD2)
                        .Cells(intRow, enmCol.SirskBnrNm2).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_NM2)

                        .Cells(intRow, enmCol.SirskBnrCd3).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_CD3)
                        .Cells(intRow, enmCol.SirskBnrNm3).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_NM3)
                        .Cells(intRow, enmCol.SirskBnrCd4).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_CD4)
                        .Cells(intRow, enmCol.SirskBnrNm4).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_NM4)
                        .Cells(intRow, enmCol.SirskBnrCd5).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_CD5)
                        .Cells(intRow, enmCol.SirskBnrNm5).Text = Trim(m_sirskData.Item(intRow).SIRSK_BNR_NM5)

                        .Cells(intRow, enmCol.EigTntCd).Text = Trim(m_sirskData.Item(intRow).EIG_TNT_CD)
                        .Cells(intRow, enmCol.EigTntRm).Text = Trim(m_sirskData.Item(intRow).EIG_TNT_RM)

                        .Cells(intRow, enmCol.SirskSyubetu).Text = CStr(m_sirskData.Item(intRow).SIRSK_SYUBETU)
                        .Cells(intRow, enmCol.SirskSyubetuNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listSirskSyubetu, m_sirskData.Item(intRow).SIRSK_SYUBETU)

                        .Cells(intRow, enmCol.TikuCd).Text = Trim(CStr(m_sirskData.Item(intRow).TIKU_CD))
                        .Cells(intRow, enmCol.TikuNm).Text = Trim(CStr(m_sirskData.Item(intRow).TIKU_NM))

                        .Cells(intRow, enmCol.OyaFl).Text = CStr(m_sirskData.Item(intRow).OYA_FL)
                        .Cells(intRow, enmCol.OyaFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listSihSiyoKbn, m_sirskData.Item(intRow).OYA_FL)


                        .Cells(intRow, enmCol.SihskCd).Text = Trim(m_sirskData.Item(intRow).SIHSK_CD)

                        ' Numeric and date-like fields are assigned to Value rather than Text, so
                        ' the cell keeps the typed value for its style.
                        .Cells(intRow, enmCol.SimeType).Value = m_sirskData.Item(intRow).SIME_TYPE

                        ' These fields use the String.Trim member instead of the Trim function, so
                        ' they expect a non-Nothing string.
                        .Cells(intRow, enmCol.KaisyuCdTudo).Text = m_sirskData.Item(intRow).KAISYU_CD_TUDO.Trim
                        .Cells(intRow, enmCol.KaisyuNmTudo).Text = m_sirskData.Item(intRow).KAISYU_NM_TUDO.Trim

                        .Cells(intRow, enmCol.SimeYmd1).Value = m_sirskData.Item(intRow).SIME_YMD1
                        .Cells(intRow, enmCol.KaisyuCd1).Text = m_sirskData.Item(intRow).KAISYU_CD1.Trim
                        .Cells(intRow, enmCol.KaisyuNm1).Text = m_sirskData.Item(intRow).KAISYU_NM1.Trim

                        .Cells(intRow, enmCol.SimeYmd2).Value = m_sirskData.Item(intRow).SIME_YMD2
                        .Cells(intRow, enmCol.KaisyuCd2).Text = m_sirskData.Item(intRow).KAISYU_CD2.Trim
                        .Cells(intRow, enmCol.KaisyuNm2).Text = m_sirskData.Item(intRow).KAISYU_NM2.Trim

                        .Cells(intRow, enmCol.SimeYmd3).Value = m_sirskData.Item(intRow).SIME_YMD3
                        .Cells(intRow, enmCol.KaisyuCd3).Text = m_sirskData.Item(intRow).KAISYU_CD3.Trim
                        .Cells(intRow, enmCol.KaisyuNm3).Text = m_sirskData.Item(intRow).KAISYU_NM3.Trim

                        ' The display text for the closing type is built by CreateSimeTypeString
                        ' from the row index, not from a value passed in.
                        .Cells(intRow, enmCol.SimeTypeNm).Text = CreateSimeTypeString(intRow)

                        .Cells(intRow, enmCol.TaxProcFl).Text = CStr(m_sirskData.Item(intRow).TAX_PROC_FL)
                        .Cells(intRow, enmCol.TaxProcFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listTaxProcFl, m_sirskData.Item(intRow).TAX_PROC_FL)

                        .Cells(intRow, enmCol.GenkakeFl).Text = CStr(m_sirskData.Item(intRow).GENKAKE_FL)
                        .Cells(intRow, enmCol.GenkakeFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listGenkakeFl, m_sirskData.Item(intRow).GENKAKE_FL)

                        .Cells(intRow, enmCol.TaxHsuFl).Text = CStr(m_sirskData.Item(intRow).TAX_HSU_FL)
                        .Cells(intRow, enmCol.TaxHsuFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listTaxHsuFl, m_sirskData.Item(intRow).TAX_HSU_FL)

                        .Cells(intRow, enmCol.KngHsuFl).Text = CStr(m_sirskData.Item(intRow).KNG_HSU_FL)
                        .Cells(intRow, enmCol.KngHsuFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listKngHsuFL, m_sirskData.Item(intRow).KNG_HSU_FL)

                        .Cells(intRow, enmCol.TkaSyurui).Text = CStr(m_sirskData.Item(intRow).TKA_SYURUI)
                        .Cells(intRow, enmCol.TkaSyuruiNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listTkaSyurui, m_sirskData.Item(intRow).TKA_SYURUI)

                        .Cells(intRow, enmCol.TkaKakeRate).Value = m_sirskData.Item(intRow).TKA_KAKE_RATE

                        .Cells(intRow, enmCol.Gotantou).Text = Trim(m_sirskData.Item(intRow).GOTANTOU)

                        .Cells(intRow, enmCol.ChuPrnFl).Text = CStr(m_sirskData.Item(intRow).CHU_PRN_FL)
                        .Cells(intRow, enmCol.ChuPrnFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listChuPrnFl, m_sirskData.Item(intRow).CHU_PRN_FL)

                        .Cells(intRow, enmCol.TesuuryoFl).Text = CStr(m_sirskData.Item(intRow).TESUURYO_FL)
                        .Cells(intRow, enmCol.TesuuryoFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listTesuuryoFl, m_sirskData.Item(intRow).TESUURYO_FL)

                        .Cells(intRow, enmCol.TegataSite).Value = m_sirskData.Item(intRow).TEGATA_SITE

                        .Cells(intRow, enmCol.KozaCd).Text = Trim(m_sirskData.Item(intRow).KOZA_CD)
                        .Cells(intRow, enmCol.KozaNm).Text = Trim(m_sirskData.Item(intRow).KOZA_NM)

                        .Cells(intRow, enmCol.SousaiTokskCd).Text = Trim(m_sirskData.Item(intRow).SOUSAI_TOKSK_CD)
                        .Cells(intRow, enmCol.SousaiTokskRm).Text = Trim(m_sirskData.Item(intRow).SOUSAI_TOKSK_RM)

                        .Cells(intRow, enmCol.YayoiHjo).Text = CStr(m_sirskData.Item(intRow).YAYOI_HJO)
                        .Cells(intRow, enmCol.BugyoTorisk).Text = Trim(CStr(m_sirskData.Item(intRow).BUGYO_TORISK))
                        .Cells(intRow, enmCol.DaijinHjo).Text = CStr(m_sirskData.Item(intRow).DAIJIN_HJO)

                        .Cells(intRow, enmCol.SiyoKbn).Text = CStr(m_sirskData.Item(intRow).SIYO_KBN)
                        .Cells(intRow, enmCol.SiyoKbnNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listSiyoKbn, m_sirskData.Item(intRow).SIYO_KBN)

                        .Cells(intRow, enmCol.FbFl).Text = CStr(m_sirskData.Item(intRow).FB_FL)
                        .Cells(intRow, enmCol.FbFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbFl, m_sirskData.Item(intRow).FB_FL)
                        .Cells(intRow, enmCol.FbBankCd).Text = Trim(m_sirskData.Item(intRow).FB_BANK_CD)
                        .Cells(intRow, enmCol.FbBankNm).Text = Trim(m_sirskData.Item(intRow).FB_BANK_NM)
                        .Cells(intRow, enmCol.FbBankKn).Text = Trim(m_sirskData.Item(intRow).FB_BANK_KN)
                        .Cells(intRow, enmCol.FbSitenCd).Text = Trim(m_sirskData.Item(intRow).FB_SITEN_CD)
                        .Cells(intRow, enmCol.FbSitenNm).Text = Trim(m_sirskData.Item(intRow).FB_SITEN_NM)
                        .Cells(intRow, enmCol.FbSitenKn).Text = Trim(m_sirskData.Item(intRow).FB_SITEN_KN)
                        .Cells(intRow, enmCol.FbKozaNo).Text = Trim(m_sirskData.Item(intRow).FB_KOZA_NO)
                        .Cells(intRow, enmCol.FbKozaSyu).Text = CStr(m_sirskData.Item(intRow).FB_KOZA_SYU)
                        .Cells(intRow, enmCol.FbKozaSyuNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbKozaSyu, m_sirskData.Item(intRow).FB_KOZA_SYU)
                        .Cells(intRow, enmCol.FbKozaKn).Text = Trim(m_sirskData.Item(intRow).FB_KOZA_KN)
                        .Cells(intRow, enmCol.FbTakoFl).Text = CStr(m_sirskData.Item(intRow).FB_TAKO_FL)
                        .Cells(intRow, enmCol.FbTakoFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbTakoFl, m_sirskData.Item(intRow).FB_TAKO_FL)
                        .Cells(intRow, enmCol.FbTesuryoFl).Text = CStr(m_sirskData.Item(intRow).FB_TESURYO_FL)
                        .Cells(intRow, enmCol.FbTesuryoFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbTesuryoFl, m_sirskData.Item(intRow).FB_TESURYO_FL)
                        .Cells(intRow, enmCol.FbTesuryo).Value = CStr(m_sirskData.Item(intRow).FB_TESURYO)
                        .Cells(intRow, enmCol.FbFuriHouFl).Text = CStr(m_sirskData.Item(intRow).FB_FURI_HOU_FL)
                        .Cells(intRow, enmCol.FbFuriHouFlNm).Text = MstDef.GetValListNm(MDL_M42_Main.m_listFbFuriHouFl, m_sirskData.Item(intRow).FB_FURI_HOU_FL)

                        ' This column combines SHA_SIM_YMD and SHA_FL through CreateSeiqSimString
                        ' instead of showing the stored date directly.
                        .Cells(intRow, enmCol.ShaSimYmd).Text = CreateSeiqSimString(m_sirskData.Item(intRow).SHA_SIM_YMD, m_sirskData.Item(intRow).SHA_FL)
                        .Cells(intRow, enmCol.TrkYmd).Text = m_sirskData.Item(intRow).TRK_YMD
                        .Cells(intRow, enmCol.MntYmd).Text = m_sirskData.Item(intRow).MNT_YMD
                        .Cells(intRow, enmCol.Inpman).Text = m_sirskData.Item(intRow).INPMAN
                        .Cells(intRow, enmCol.Cnter).Value = m_sirskData.Item(intRow).CNTER
                    Next

                    '初期表示時のその他に対するロック
                    If SetSpdCellLock(0, .RowCount - 1, strErrMsg) < 0 Then Exit Try
                End If
            End With

            ' Runs whether or not any rows were loaded. A negative return skips the cursor and
            ' mode setup, leaving the cleanup to Finally.
            If SpdAddRow() < 0 Then Exit Try

            ' The form is re-enabled before the grid is positioned and the editor is shown.
            ' Finally repeats these steps for the paths that exit early.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            ' Uses the sheet's active row index before the cell moves below set it to row 0.
            SetCurrentName(spdMaster.ActiveSheet.ActiveRowIndex)

            ' The first move scrolls row 0 to the top left, starting two columns right of enmCol.Cd.
            ' The second then selects the delete checkbox with the least scrolling, so the view
            ' stays put when that cell is already visible.
            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.Cd + 2)
            spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

            spdMaster.ActiveSheet.SetActiveCell(0, enmCol.DelBtn)
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            ' The editor and the description label both target the delete checkbox at row 0,
            ' matching the active cell set just above.
            ShowEditor(0, enmCol.DelBtn)
            ShowSetumei(0, enmCol.DelBtn)
            ' The mode switch comes last, after the grid and the editor are in their final state.
            SubChangeMode(MyMode.ItiranInit)


        Catch ex As Exception
            ' Same error-message format as in DoWork: exception text, then the reflected type and
            ' the method name of frame 0.
            Dim strSRC As New StackTrace()
            Dim sf As StackFrame = strSRC.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & sf.GetMethod.Name
        Finally
            ' Always restores the form, cursor and progress animation, including after the InitErr
            ' exit and after exceptions.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

#End Region

#End Region

#Region "SubF5Syori　更新処理"
    ''' --------------------------------------------------------------------
    ''' <summary>
    '''    更新処理
    ''' </summary>
    ''' --------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
        ' Collects the text of an unexpected exception for the Finally block.
        Dim strErrMsg As String = "" ' エラーメッセージ

        ' Tells Finally whether the update worker was started. If it was, the form stays disabled
        ' with the wait cursor and animation running.
        Dim blnBkWorker As Boolean = False      'バックグラウンドワーカー起動済み

        Try

            ' The grid editor is closed before validation so that pending cell input is part of
            ' what gets checked.
            HideEditor(True)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' Validation depends on which panel is active. A negative result exits before the
            ' worker starts, so Finally re-enables the form.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    If FncErrCheckItiran() < 0 Then Exit Try
                Case enmTaisyo.Kobetu
                    If FncErrCheckKobetu() < 0 Then Exit Try
            End Select

            ' The flag is set just before RunWorkerAsync so the busy state set above is not undone
            ' in Finally.
            blnBkWorker = True
            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim strSRC As New StackTrace()
            Dim sf As StackFrame = strSRC.GetFrame(0)

            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                & sf.GetMethod.Name
        Finally
            ' Messages come only from unexpected exceptions here; validation failures exit without
            ' setting strErrMsg.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Only runs when the update was not started, for example after a failed check or an
            ' exception before RunWorkerAsync.
            If blnBkWorker = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try
    End Sub
#End Region

#Region "SubF6Syori　画面クリア"
    ''' --------------------------------------------------------------------
    ''' <summary>
    '''     クリア処理 
    ''' </summary>
    ''' --------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()
        ' Collects the text of an unexpected exception for the Finally block.
        Dim strErrMsg As String = "" ' エラーメッセージ

        Try

            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    ' The editor is closed before the prompt so the dialog does not compete with
                    ' an open cell editor.
                    HideEditor(True)

                    ' Confirmation is asked only while btnF5 is enabled. Answering No puts the
                    ' editor back at m_curRow and m_curCol, or at row 0 of the Cd column when
                    ' m_curRow is negative, and leaves the grid untouched.
                    If btnF5.Enabled Then
                        If MessageBox.Show("表示内容を破棄してよろしいですか？",
                                           "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            If m_curRow < 0 Then
                                ShowEditor(0, enmCol.Cd)
                            Else
                                ShowEditor(m_curRow, m_curCol)
                            End If
                            Exit Try
                        End If
                    End If

                    With spdMaster.ActiveSheet
                        ' All rows are discarded before SpdAddRow rebuilds the grid, so the grid
                        ' ends up in the same shape as after a load that returned nothing.
                        .RowCount = 0

                        SpdAddRow()

                        ' The first move scrolls to the column just past the frozen columns. The
                        ' second selects the delete checkbox with the least scrolling.
                        spdMaster.ActiveSheet.SetActiveCell(0, spdMaster.ActiveSheet.FrozenColumnCount + 1)
                        spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                        spdMaster.ActiveSheet.SetActiveCell(0, enmCol.DelBtn)
                        spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                        ShowEditor(0, enmCol.DelBtn)

                        ' The description, current-name label and keyword box are cleared, and
                        ' focus goes to the keyword box for a new search.
                        lblSetumei.Text = ""
                        lblCurrentName.Text = ""
                        txtJoken.Text = ""

                        Me.ActiveControl = txtJoken
                        SubChangeMode(MyMode.ItiranInit)
                    End With
                ' The individual panel asks the same question. Answering No only returns focus to
                ' txtNm1.
                Case enmTaisyo.Kobetu
                    If btnF5.Enabled Then
                        If MessageBox.Show("表示内容を破棄してよろしいですか？",
                                           "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            Me.ActiveControl = txtNm1
                            Exit Try
                        End If
                    End If

                    '個別の場合、すべてのコントロールを初期化
                    KobetuInitContorl()

                    ' After the reset, focus starts on the code box, and the mode is switched to
                    ' KobetuInit.
                    Me.ActiveControl = txtCd

                    SubChangeMode(MyMode.KobetuInit)

            End Select

        Catch ex As Exception
            ' Same message format, joined with Environment.NewLine instead of vbCrLf.
            Dim strSRC As StackTrace = New StackTrace()
            Dim sf As StackFrame = strSRC.GetFrame(0)
            strErrMsg = ex.Message & System.Environment.NewLine & System.Environment.NewLine & sf.GetMethod.ReflectedType.ToString & System.Environment.NewLine & sf.GetMethod.Name
        Finally
            ' Always re-enables the form and stops the animation, whichever branch ran or
            ' whichever Exit Try was taken.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            'エラーメッセージ表示
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "SubF7Syori　パターン選択処理"
    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' 各パターン選択処理
    ''' </summary>
    ''' --------------------------------------------------------------------
    Protected Overrides Sub SubF7Syori()
        'パターン選択なし
    End Sub

#End Region

#Region "SubF8Syori　切替処理"
    ''' --------------------------------------------------------------------
    ''' <summary>
    '''     切替処理
    ''' </summary>
    ''' --------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()
        ' Collects the text of an unexpected exception for the Finally block.
        Dim strErrMsg As String = "" ' エラーメッセージ

        Try

            ' Unlike F6, this prompt defaults to No (Button2). Answering No returns to where the
            ' user was. On the list, the editor reopens at the active cell. On the individual
            ' panel, focus goes to txtCd while it is editable, otherwise to txtNm1.
            If btnF5.Enabled Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Select Case m_curTaisyo
                        Case enmTaisyo.Itiran
                            ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                        Case enmTaisyo.Kobetu
                            If txtCd.ReadOnly = False Then
                                Me.ActiveControl = txtCd
                            Else
                                Me.ActiveControl = txtNm1
                            End If
                    End Select
                    Exit Try
                End If
            End If

            ' F8 toggles the panel. From the list it opens the individual panel, and from any
            ' other panel it returns to the list.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    HideEditor(True)

                    '個別に渡す際、仮に何も登録されていない状態で呼ばれた場合は新規モードに
                    If spdMaster.ActiveSheet.RowCount > m_curRow And m_curRow >= 0 Then
                        ' The operation log records the code from the Cd column, the same value
                        ' that is then passed to ShowKobetuPanel.
                        FK01.FK01_WriteOpeLog("個別表示", "仕入先コード: " & SpdComm.GetCellValue_String(spdMaster.ActiveSheet, m_curRow, enmCol.Cd))
                        ShowKobetuPanel(SpdComm.GetCellValue_String(spdMaster.ActiveSheet, m_curRow, enmCol.Cd))
                    Else
                        ShowKobetuPanel("")
                    End If
                Case Else
                    ' Covers every panel other than the list, so any non-list state goes back to
                    ' the list.
                    ShowItiranPanel()
            End Select

        Catch ex As Exception
            ' Builds the same message format as the other handlers.
            Dim strSRC As StackTrace = New StackTrace()
            Dim sf As StackFrame = strSRC.GetFrame(0)
            strErrMsg = ex.Message & System.Environment.NewLine & System.Environment.NewLine & sf.GetMethod.ReflectedType.ToString & System.Environment.NewLine & sf.GetMethod.Name
        Finally
            ' Restores the form state for every path, including the No answer and both panel
            ' switches.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            'エラーメッセージ表示
            If strErrMsg <> "" Then
                ' Only unexpected exceptions reach this dialog; declining the prompt shows
                ' nothing.
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

#End Region

End Class
