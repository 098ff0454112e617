<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M42_001
    Inherits FRM_COM01_001

    Private m_sirskData As List(Of CLS_M42_Sirsk.gtypSirsk)

    Private m_grpSyosaiHeight As Integer

    Private m_curTaisyo As enmTaisyo
    Private m_curRow As Integer
    Private m_curCol As Integer

    Private m_curEditor As Control

    Private m_chgCol As Integer
    Private m_delCol As Integer
    Private m_cdCol As Integer
    Private m_nmCol As Integer
    Private m_rmCol As Integer
    Private m_trkCol As Integer

    'Mode
    Private m_mode As MyMode

    Private m_DefaultSirskBnrCd As String

    '表示処理のパラメータ用
    Private m_targetHjo As hjoCheck

    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlItiran As System.Windows.Forms.Panel
    Friend WithEvents pnlKobetu As System.Windows.Forms.Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblInpman As Label
    Friend WithEvents txtNm1 As Ctl_GcColorText
    Friend WithEvents txtFaxno As Ctl_GcColorText
    Friend WithEvents txtTelno As Ctl_GcColorText
    Friend WithEvents txtAdr2 As Ctl_GcColorText
    Friend WithEvents txtAdr1 As Ctl_GcColorText
    Friend WithEvents txtPostNo As Ctl_GcColorText
    Friend WithEvents txtKm As Ctl_GcColorText
    Friend WithEvents txtRm As Ctl_GcColorText
    Friend WithEvents txtNm2 As Ctl_GcColorText
    Friend WithEvents lblTanRm As Label
    Friend WithEvents lblTikuRm As Label
    Friend WithEvents txtUrl As Ctl_GcColorText
    Friend WithEvents txtMail As Ctl_GcColorText
    Friend WithEvents txtEigTntCd As Ctl_GcCdBox
    Friend WithEvents txtTikuCd As Ctl_GcCdBox
    Friend WithEvents lblMode As Label
    Friend WithEvents txtKeisyoNm As Ctl_GcColorText
    Friend WithEvents Label24 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents lblMntYmd As Label
    Friend WithEvents ImeComp As GrapeCity.Win.Editors.GcIme
    Friend WithEvents txtCd As Ctl_GcCdBox
    Friend WithEvents pnlKobetuBody As Panel
    Friend WithEvents Label25 As Label
    Friend WithEvents txtItiranMstCd As Ctl_GcCdBox
    Friend WithEvents txtItiranStr As Ctl_GcColorText
    Friend WithEvents txtItiranCd As Ctl_GcColorText
    Friend WithEvents lblSetumei As Label
    Friend WithEvents pnlItiranHead As Panel
    Friend WithEvents Label17 As Label
    Friend WithEvents txtJoken As Ctl_GcColorText
    Friend WithEvents Label19 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btnHyoji As Button
    Friend WithEvents lblCurrentName As Label
    Friend WithEvents btnUrl As Button
    Friend WithEvents btnMail As Button
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtItiranKm As Ctl_GcColorText
    Friend WithEvents txtBikou As Ctl_GcColorText
    Friend WithEvents pnlSetumei As Panel
    Friend WithEvents txtSirskBnrCd1 As Ctl_GcCdBox
    Friend WithEvents lblSirskBnrNm1 As Label
    Friend WithEvents cboSirskSyubetu As Ctl_GcColorCombo
    Friend WithEvents txtSirskKbn5 As Ctl_GcColorText
    Friend WithEvents txtSirskKbn4 As Ctl_GcColorText
    Friend WithEvents txtSirskKbn3 As Ctl_GcColorText
    Friend WithEvents txtSirskKbn2 As Ctl_GcColorText
    Friend WithEvents txtSirskKbn1 As Ctl_GcColorText
    Friend WithEvents txtSihskCd As Ctl_GcCdBox
    Friend WithEvents lblSihskRm As Label
    Friend WithEvents lblShaSim As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents lblSirskKbn5 As Label
    Friend WithEvents lblSirskKbn4 As Label
    Friend WithEvents lblSirskKbn3 As Label
    Friend WithEvents lblSirskKbn2 As Label
    Friend WithEvents lblSirskKbn1 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents txtItiranNum As Ctl_GcColorNum
    Friend WithEvents txtItiranDate As Ctl_GcColorDate
    Friend WithEvents cboItiranCombo As Ctl_GcColorCombo
    Friend WithEvents lblCnter As Label
    Friend WithEvents SpinButton1 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents txtTegataSite As Ctl_GcColorNum
    Friend WithEvents lblYayoiHjo As Label
    Friend WithEvents txtYayoiHjo As Ctl_GcColorText
    Friend WithEvents Label73 As Label
    Friend WithEvents Label71 As Label
    Friend WithEvents cboTesuuryoFl As Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd3 As Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd2 As Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd1 As Ctl_GcColorCombo
    Friend WithEvents Label45 As Label
    Friend WithEvents pnlSime As Panel
    Friend WithEvents cboTaxProcFl As Ctl_GcColorCombo
    Friend WithEvents cboGenkakeFl As Ctl_GcColorCombo
    Friend WithEvents cboTaxHsuFl As Ctl_GcColorCombo
    Friend WithEvents cboTkaSyurui As Ctl_GcColorCombo
    Friend WithEvents Label34 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents SpinButton2 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents txtTkaKakeRate As Ctl_GcColorNum
    Friend WithEvents Label49 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents cboChuPrnFl As Ctl_GcColorCombo
    Friend WithEvents Label65 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents cboKngHsuFl As Ctl_GcColorCombo
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents cboItiranJigyou As Ctl_GcColorCombo
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents radSimeTuki As Ctl_ColorRadio
    Friend WithEvents radSimeSyu As Ctl_ColorRadio
    Friend WithEvents radSimeTudo As Ctl_ColorRadio
    Friend WithEvents txtKozaCd As Ctl_GcCdBox
    Friend WithEvents Label32 As Label
    Friend WithEvents lblKozaNm As Label
    Friend WithEvents radSearchCd As Ctl_ColorRadio
    Friend WithEvents radSearchNm As Ctl_ColorRadio
    Friend WithEvents radSearchKm As Ctl_ColorRadio
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboItiranKeisyoNm As Ctl_GcColorCombo
    Friend WithEvents cboKeisyoNm As Ctl_GcColorCombo
    Friend WithEvents Label77 As Label
    Friend WithEvents txtItiranYayoiHjo As Ctl_GcColorText
    Friend WithEvents lblBugyoTorisk As Label
    Friend WithEvents txtBugyoTorisk As Ctl_GcColorText
    Friend WithEvents txtItiranBugyoTorisk As Ctl_GcColorText
    Friend WithEvents txtKaisyuCd3 As Ctl_GcCdBox
    Friend WithEvents txtKaisyuCd2 As Ctl_GcCdBox
    Friend WithEvents txtKaisyuCd1 As Ctl_GcCdBox
    Friend WithEvents Label47 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents btnYoteiKakunin As Button
    Friend WithEvents Label80 As Label
    Friend WithEvents txtSousaiTokskCd As Ctl_GcCdBox
    Friend WithEvents lblSousaiTokskRm As Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents chkOyaFl As Ctl_ColorCheck
    Friend WithEvents txtKaisyuCdTudo As Ctl_GcCdBox
    Friend WithEvents lblKaisyuTudo As Label
    Friend WithEvents lblDaijinHjo As Label
    Friend WithEvents txtDaijinHjo As Ctl_GcColorText
    Friend WithEvents txtItiranDaijinHjo As Ctl_GcColorText
    Friend WithEvents Label31 As Label
    Friend WithEvents txtGotantou As Ctl_GcColorText
    Friend WithEvents txtAdr3 As Ctl_GcColorText
    Friend WithEvents txtAdr4 As Ctl_GcColorText
    Friend WithEvents pnlGaikoku As Panel
    Friend WithEvents radGaikoku_No As Ctl_ColorRadio
    Friend WithEvents radGaikoku_Yes As Ctl_ColorRadio
    Friend WithEvents lblTukaCd_Title As Label
    Friend WithEvents lblGaikoku_Title As Label
    Friend WithEvents txtTukaCd As Ctl_GcCdBox
    Friend WithEvents txtSirskBnrCd5 As Ctl_GcCdBox
    Friend WithEvents lblSirskBnrNm5 As Label
    Friend WithEvents txtSirskBnrCd4 As Ctl_GcCdBox
    Friend WithEvents lblSirskBnrNm4 As Label
    Friend WithEvents txtSirskBnrCd3 As Ctl_GcCdBox
    Friend WithEvents lblSirskBnrNm3 As Label
    Friend WithEvents txtSirskBnrCd2 As Ctl_GcCdBox
    Friend WithEvents lblSirskBnrNm2 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents pnlItiranJoken As Panel
    Friend WithEvents btnJokenSyosai As Button
    Friend WithEvents grpJokenSyosai As GroupBox
    Friend WithEvents txtFindAdr As Ctl_GcColorText
    Friend WithEvents txtFindSimebi As Ctl_GcColorText
    Friend WithEvents Panel5 As Panel
    Friend WithEvents chkFindTaxProcNasi As Ctl_ColorCheck
    Friend WithEvents chkFindTaxProcIkkatu As Ctl_ColorCheck
    Friend WithEvents chkFindTaxProcUti As Ctl_ColorCheck
    Friend WithEvents chkFindTaxProcSoto As Ctl_ColorCheck
    Friend WithEvents Panel4 As Panel
    Friend WithEvents chkFindSimeTudo As Ctl_ColorCheck
    Friend WithEvents chkFindSimeSyu As Ctl_ColorCheck
    Friend WithEvents chkFindSimeTuki As Ctl_ColorCheck
    Friend WithEvents Panel1 As Panel
    Friend WithEvents chkFindGakikokuSoto As Ctl_ColorCheck
    Friend WithEvents chkFindGakikokuUti As Ctl_ColorCheck
    Friend WithEvents txtFindSirskBnrCd5 As Ctl_GcCdBox
    Friend WithEvents Label72 As Label
    Friend WithEvents txtFindSihskCd As Ctl_GcCdBox
    Friend WithEvents txtFindTikuCd As Ctl_GcCdBox
    Friend WithEvents txtFindSirskBnrCd4 As Ctl_GcCdBox
    Friend WithEvents txtFindSirskBnrCd3 As Ctl_GcCdBox
    Friend WithEvents txtFindSirskBnrCd2 As Ctl_GcCdBox
    Friend WithEvents txtFindSirskBnrCd1 As Ctl_GcCdBox
    Friend WithEvents lblItiranHinBnr5 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label70 As Label
    Friend WithEvents Label69 As Label
    Friend WithEvents Label68 As Label
    Friend WithEvents Label67 As Label
    Friend WithEvents Label62 As Label
    Friend WithEvents Label63 As Label
    Friend WithEvents lblItiranHinBnr4 As Label
    Friend WithEvents lblItiranHinBnr3 As Label
    Friend WithEvents lblItiranHinBnr2 As Label
    Friend WithEvents lblItiranHinBnr1 As Label
    Friend WithEvents cboSiyoKbn As Ctl_GcColorCombo
    Friend WithEvents cboFbFuriHouFl As Ctl_GcColorCombo
    Friend WithEvents lblFbTesuryo As Label
    Friend WithEvents txtFbTesuryo As Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents cboFbTesuryoFl As Ctl_GcColorCombo
    Friend WithEvents txtFbKozaKn As Ctl_GcColorText
    Friend WithEvents cboFbKozaSyu As Ctl_GcColorCombo
    Friend WithEvents txtFbSitenKn As Ctl_GcColorText
    Friend WithEvents txtFbSitenNm As Ctl_GcColorText
    Friend WithEvents txtFbSitenCd As Ctl_GcColorText
    Friend WithEvents txtFbBankkn As Ctl_GcColorText
    Friend WithEvents txtFbBankNm As Ctl_GcColorText
    Friend WithEvents txtFbBankCd As Ctl_GcColorText
    Friend WithEvents lblFbFuriHouFl As Label
    Friend WithEvents lblFbKozaSyu As Label
    Friend WithEvents lblFbSitenKn As Label
    Friend WithEvents lblFbBankkn As Label
    Friend WithEvents chkFbFl As Ctl_ColorCheck
    Friend WithEvents lblFbTesuryoFl As Label
    Friend WithEvents lblFbKozaKn As Label
    Friend WithEvents lblFbKozaNo As Label
    Friend WithEvents lblFbSitenNm As Label
    Friend WithEvents lblFbSitenCd As Label
    Friend WithEvents lblFbBankNm As Label
    Friend WithEvents lblFbBankCd As Label
    Friend WithEvents lblFbfl As Label
    Friend WithEvents txtFbKozaNo As Ctl_GcColorText
    Friend WithEvents cboFbTakoFl As Ctl_GcColorCombo
    Friend WithEvents Label35 As Label
    Friend WithEvents Panel8 As Panel
    Friend WithEvents Panel7 As Panel
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel9 As Panel
    Friend WithEvents Panel10 As Panel
    Friend WithEvents Label30 As Label
    Friend WithEvents pnlKobetu_Fb As Panel
    Friend WithEvents pnlKobetu_Kaikei As Panel
    Friend WithEvents Label29 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents txtBikou3 As Ctl_GcColorText
    Friend WithEvents txtBikou2 As Ctl_GcColorText
    Friend WithEvents Label48 As Label
    Friend WithEvents Label37 As Label
End Class
