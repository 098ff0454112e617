Partial Class CustomerMasterForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim NamedStyle13 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CheckBoxCellType3 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim NamedStyle14 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(Me.C_STYLENAME_TEXT)
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CheckBoxCellType4 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Me.pnlItiran = New System.Windows.Forms.Panel()
        Me.txtItiranYmd = New Ctl_GcColorDate(Me.components)
        Me.txtItiranBugyoTorisk = New Ctl_GcColorText(Me.components)
        Me.txtItiranYayoiHjo = New Ctl_GcColorText(Me.components)
        Me.txtItiranDaijinHjo = New Ctl_GcColorText(Me.components)
        Me.cboItiranNyukinGrpKbn = New Ctl_GcColorCombo(Me.components)
        Me.cboItiranKeisyoNm = New Ctl_GcColorCombo(Me.components)
        Me.cboItiranCombo = New Ctl_GcColorCombo(Me.components)
        Me.txtItiranDate = New Ctl_GcColorDate(Me.components)
        Me.txtItiranNum = New Ctl_GcColorNum(Me.components)
        Me.txtItiranKm = New Ctl_GcColorText(Me.components)
        Me.txtItiranMstCd = New Ctl_GcCdBox(Me.components)
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.txtItiranStr = New Ctl_GcColorText(Me.components)
        Me.txtItiranCd = New Ctl_GcColorText(Me.components)
        Me.spdMaster = New FarPoint.Win.Spread.FpSpread()
        Me.spdMaster_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.pnlKobetu = New System.Windows.Forms.Panel()
        Me.pnlKobetuBody = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.lblSeiqSim = New System.Windows.Forms.Label()
        Me.lblSeiqKakutei = New System.Windows.Forms.Label()
        Me.lblCnter = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblInpman = New System.Windows.Forms.Label()
        Me.lblMntYmd = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblTikuRm = New System.Windows.Forms.Label()
        Me.txtTikuCd = New Ctl_GcCdBox(Me.components)
        Me.lblTokskBnrNm1 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.lblGaiJyuPrnFl_Title = New System.Windows.Forms.Label()
        Me.txtTokskBnrCd1 = New Ctl_GcCdBox(Me.components)
        Me.lblTokskBnrNm2 = New System.Windows.Forms.Label()
        Me.txtGotantou = New Ctl_GcColorText(Me.components)
        Me.cboGaiJyuPrnFl = New Ctl_GcColorCombo(Me.components)
        Me.txtTokskBnrCd2 = New Ctl_GcCdBox(Me.components)
        Me.lblUnsou = New System.Windows.Forms.Label()
        Me.lblSoufuRm = New System.Windows.Forms.Label()
        Me.lblTokskBnrNm3 = New System.Windows.Forms.Label()
        Me.txtTokskBnrCd3 = New Ctl_GcCdBox(Me.components)
        Me.lblTokskBnrNm4 = New System.Windows.Forms.Label()
        Me.txtTokskBnrCd4 = New Ctl_GcCdBox(Me.components)
        Me.lblTokskBnrNm5 = New System.Windows.Forms.Label()
        Me.txtSoufuCd = New Ctl_GcCdBox(Me.components)
        Me.txtTokskBnrCd5 = New Ctl_GcCdBox(Me.components)
        Me.txtUnsouCd = New Ctl_GcCdBox(Me.components)
        Me.lblUnsouRm = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.cboMitPrnFl = New Ctl_GcColorCombo(Me.components)
        Me.lblSoufu = New System.Windows.Forms.Label()
        Me.txtTkaKakeRate = New Ctl_GcColorNum(Me.components)
        Me.cboNhnPrnFl = New Ctl_GcColorCombo(Me.components)
        Me.txtTokskKbn5 = New Ctl_GcColorText(Me.components)
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.lblTokskKbn1 = New System.Windows.Forms.Label()
        Me.lblTokskKbn2 = New System.Windows.Forms.Label()
        Me.lblTokskKbn3 = New System.Windows.Forms.Label()
        Me.lblTokskKbn4 = New System.Windows.Forms.Label()
        Me.lblTokskKbn5 = New System.Windows.Forms.Label()
        Me.txtTokskKbn1 = New Ctl_GcColorText(Me.components)
        Me.txtTokskKbn2 = New Ctl_GcColorText(Me.components)
        Me.txtTokskKbn3 = New Ctl_GcColorText(Me.components)
        Me.txtTokskKbn4 = New Ctl_GcColorText(Me.components)
        Me.cboTkaSyurui = New Ctl_GcColorCombo(Me.components)
        Me.Label16 = New System.Windows.Forms.Label()
        Me.pnlFurikae = New System.Windows.Forms.Panel()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.AutoDebitRequiredCheck = New Ctl_ColorCheck()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.pnlJidoHikiKozaFl = New System.Windows.Forms.Panel()
        Me.radJidoHikiKozaFl_KozaCd = New Ctl_ColorRadio()
        Me.radJidoHikiKozaFl_Toksk = New Ctl_ColorRadio()
        Me.pnlJidoKozaSyu = New System.Windows.Forms.Panel()
        Me.radJidoKozaSyu_Toza = New Ctl_ColorRadio()
        Me.radJidoKozaSyu_Futu = New Ctl_ColorRadio()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txtJidoMeigi = New Ctl_GcColorText(Me.components)
        Me.txtJidoKozaNo = New Ctl_GcColorText(Me.components)
        Me.txtJidoSitenNm = New Ctl_GcColorText(Me.components)
        Me.txtJidoSitenCd = New Ctl_GcColorText(Me.components)
        Me.txtJidoBankNm = New Ctl_GcColorText(Me.components)
        Me.txtJidoBankCd = New Ctl_GcColorText(Me.components)
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.txtIraininNm = New Ctl_GcColorText(Me.components)
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboTesuuryoFl = New Ctl_GcColorCombo(Me.components)
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.cboSekPrnFl = New Ctl_GcColorCombo(Me.components)
        Me.txtSousaiSirskCd = New Ctl_GcCdBox(Me.components)
        Me.lblSousaiSirskRm = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtTegataSite = New Ctl_GcColorNum(Me.components)
        Me.BankAccountCodeBox = New Ctl_GcCdBox(Me.components)
        Me.lblKozaNm = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.lblTitle_IraininNm = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboTaxProcFl = New Ctl_GcColorCombo(Me.components)
        Me.cboKngHsuFl = New Ctl_GcColorCombo(Me.components)
        Me.cboGenkakeFl = New Ctl_GcColorCombo(Me.components)
        Me.cboTaxHsuFl = New Ctl_GcColorCombo(Me.components)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboTokskSyubetu = New Ctl_GcColorCombo(Me.components)
        Me.pnlKobetu_Kaikei = New System.Windows.Forms.Panel()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.lblYayoiHjo = New System.Windows.Forms.Label()
        Me.txtBugyoTorisk = New Ctl_GcColorText(Me.components)
        Me.lblDaijinHjo = New System.Windows.Forms.Label()
        Me.lblBugyoTorisk = New System.Windows.Forms.Label()
        Me.MinistryAuxText = New Ctl_GcColorText(Me.components)
        Me.YayoiAuxText = New Ctl_GcColorText(Me.components)
        Me.pnlSeqsk = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtChuketKaisyuCd = New Ctl_GcCdBox(Me.components)
        Me.cboNyukinGrpKbn = New Ctl_GcColorCombo(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblSeqskRm = New System.Windows.Forms.Label()
        Me.BillingCustomerCodeBox = New Ctl_GcCdBox(Me.components)
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.lblKaisyuTudo = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.PerInvoiceCollectionCodeBox = New Ctl_GcCdBox(Me.components)
        Me.Label50 = New System.Windows.Forms.Label()
        Me.ParentAccountCheck = New Ctl_ColorCheck()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.pnlSime = New System.Windows.Forms.Panel()
        Me.radSimeTuki = New Ctl_ColorRadio()
        Me.radSimeSyu = New Ctl_ColorRadio()
        Me.radSimeTudo = New Ctl_ColorRadio()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.cboSimeYmd1 = New Ctl_GcColorCombo(Me.components)
        Me.Label55 = New System.Windows.Forms.Label()
        Me.cboSimeYmd2 = New Ctl_GcColorCombo(Me.components)
        Me.txtYsn_r_day = New Ctl_GcColorDate(Me.components)
        Me.cboSimeYmd3 = New Ctl_GcColorCombo(Me.components)
        Me.txtYsn_t_day = New Ctl_GcColorDate(Me.components)
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtYsn_t_gak = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        Me.cboChuketM = New Ctl_GcColorCombo(Me.components)
        Me.txtYsn_r_gak = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.btnYoteiKakunin = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.cboChuketD = New Ctl_GcColorCombo(Me.components)
        Me.Label48 = New System.Windows.Forms.Label()
        Me.cboHonketM = New Ctl_GcColorCombo(Me.components)
        Me.txtHonketKaisyuCd = New Ctl_GcCdBox(Me.components)
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cboHonketD = New Ctl_GcColorCombo(Me.components)
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtKaisyuCd1 = New Ctl_GcCdBox(Me.components)
        Me.txtKaisyuCd3 = New Ctl_GcCdBox(Me.components)
        Me.txtKaisyuCd2 = New Ctl_GcCdBox(Me.components)
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.txtBikou3 = New Ctl_GcColorText(Me.components)
        Me.txtBikou2 = New Ctl_GcColorText(Me.components)
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboSiyoKbn = New Ctl_GcColorCombo(Me.components)
        Me.cboKeisyoNm = New Ctl_GcColorCombo(Me.components)
        Me.txtEigTntCd = New Ctl_GcCdBox(Me.components)
        Me.txtTelno = New Ctl_GcColorText(Me.components)
        Me.FaxNumber = New Ctl_GcColorText(Me.components)
        Me.pnlGaikoku = New System.Windows.Forms.Panel()
        Me.radGaikoku_No = New Ctl_ColorRadio()
        Me.radGaikoku_Yes = New Ctl_ColorRadio()
        Me.txtAdr2 = New Ctl_GcColorText(Me.components)
        Me.txtAdr4 = New Ctl_GcColorText(Me.components)
        Me.txtAdr1 = New Ctl_GcColorText(Me.components)
        Me.txtAdr3 = New Ctl_GcColorText(Me.components)
        Me.KanaName = New Ctl_GcColorText(Me.components)
        Me.txtMail = New Ctl_GcColorText(Me.components)
        Me.txtUrl = New Ctl_GcColorText(Me.components)
        Me.txtRm = New Ctl_GcColorText(Me.components)
        Me.txtNm1 = New Ctl_GcColorText(Me.components)
        Me.txtNm2 = New Ctl_GcColorText(Me.components)
        Me.txtPostNo = New Ctl_GcColorText(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnMail = New System.Windows.Forms.Button()
        Me.btnUrl = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtBikou = New Ctl_GcColorText(Me.components)
        Me.txtTukaCd = New Ctl_GcCdBox(Me.components)
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblGaikoku_Title = New System.Windows.Forms.Label()
        Me.lblTukaCd_Title = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboJigyou = New Ctl_GcColorCombo(Me.components)
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtKeisyoNm = New Ctl_GcColorText(Me.components)
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtCd = New Ctl_GcCdBox(Me.components)
        Me.ImeComp = New GrapeCity.Win.Editors.GcIme()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.pnlItiranHead = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblCurrentName = New System.Windows.Forms.Label()
        Me.pnlItiranJoken = New System.Windows.Forms.Panel()
        Me.btnJokenSyosai = New System.Windows.Forms.Button()
        Me.grpJokenSyosai = New System.Windows.Forms.GroupBox()
        Me.txtFindAdr = New Ctl_GcColorText(Me.components)
        Me.txtFindSimebi = New Ctl_GcColorText(Me.components)
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.chkFindTaxProcNasi = New Ctl_ColorCheck()
        Me.chkFindTaxProcIkkatu = New Ctl_ColorCheck()
        Me.chkFindTaxProcUti = New Ctl_ColorCheck()
        Me.chkFindTaxProcSoto = New Ctl_ColorCheck()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.chkFindSimeTudo = New Ctl_ColorCheck()
        Me.chkFindSimeSyu = New Ctl_ColorCheck()
        Me.chkFindSimeTuki = New Ctl_ColorCheck()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkFindGakikokuSoto = New Ctl_ColorCheck()
        Me.chkFindGakikokuUti = New Ctl_ColorCheck()
        Me.txtFindTokskBnrCd5 = New Ctl_GcCdBox(Me.components)
        Me.Label72 = New System.Windows.Forms.Label()
        Me.txtFindSeqskCd = New Ctl_GcCdBox(Me.components)
        Me.txtFindTikuCd = New Ctl_GcCdBox(Me.components)
        Me.txtFindTokskBnrCd4 = New Ctl_GcCdBox(Me.components)
        Me.txtFindTokskBnrCd3 = New Ctl_GcCdBox(Me.components)
        Me.txtFindTokskBnrCd2 = New Ctl_GcCdBox(Me.components)
        Me.txtFindTokskBnrCd1 = New Ctl_GcCdBox(Me.components)
        Me.lblItiranHinBnr5 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.lblItiranHinBnr4 = New System.Windows.Forms.Label()
        Me.lblItiranHinBnr3 = New System.Windows.Forms.Label()
        Me.lblItiranHinBnr2 = New System.Windows.Forms.Label()
        Me.lblItiranHinBnr1 = New System.Windows.Forms.Label()
        Me.radSearchCd = New Ctl_ColorRadio()
        Me.radSearchKm = New Ctl_ColorRadio()
        Me.cboItiranJigyou = New Ctl_GcColorCombo(Me.components)
        Me.radSearchNm = New Ctl_ColorRadio()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.txtJoken = New Ctl_GcColorText(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.Ani_ProgressRev1 = New Ani_ProgressRev()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlItiran.SuspendLayout()
        CType(Me.txtItiranYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranBugyoTorisk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranYayoiHjo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDaijinHjo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranNyukinGrpKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranKeisyoNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranKm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKobetu.SuspendLayout()
        Me.pnlKobetuBody.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.txtTikuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGaiJyuPrnFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoufuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUnsouCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMitPrnFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTkaKakeRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboNhnPrnFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTkaSyurui, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFurikae.SuspendLayout()
        Me.pnlJidoHikiKozaFl.SuspendLayout()
        Me.pnlJidoKozaSyu.SuspendLayout()
        CType(Me.txtJidoMeigi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJidoKozaNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJidoSitenNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJidoSitenCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJidoBankNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJidoBankCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        CType(Me.txtIraininNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTesuuryoFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSekPrnFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSousaiSirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTegataSite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BankAccountCodeBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTaxProcFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKngHsuFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGenkakeFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTaxHsuFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTokskSyubetu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKobetu_Kaikei.SuspendLayout()
        CType(Me.txtBugyoTorisk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinistryAuxText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YayoiAuxText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSeqsk.SuspendLayout()
        CType(Me.txtChuketKaisyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboNyukinGrpKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BillingCustomerCodeBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PerInvoiceCollectionCodeBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSime.SuspendLayout()
        CType(Me.cboSimeYmd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSimeYmd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYsn_r_day, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSimeYmd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYsn_t_day, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYsn_t_gak, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChuketM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYsn_r_gak, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChuketD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHonketM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHonketKaisyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHonketD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKaisyuCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKaisyuCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKaisyuCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        CType(Me.txtBikou3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSiyoKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKeisyoNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEigTntCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTelno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FaxNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGaikoku.SuspendLayout()
        CType(Me.txtAdr2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdr4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdr1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdr3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KanaName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUrl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNm1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNm2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPostNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKeisyoNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.txtCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlItiranHead.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlItiranJoken.SuspendLayout()
        Me.grpJokenSyosai.SuspendLayout()
        CType(Me.txtFindAdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFindSimebi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtFindTokskBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFindSeqskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFindTikuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFindTokskBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFindTokskBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFindTokskBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFindTokskBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItiranJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 489)
        Me.pnlFoot.Size = New System.Drawing.Size(889, 42)
        Me.pnlFoot.TabIndex = 2
        '
        'btnF12
        '
        Me.btnF12.Location = New System.Drawing.Point(685, 3)
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = "複写"
        '
        'btnF8
        '
        Me.btnF8.Text = "表示変更"
        '
        'btnF10
        '
        Me.btnF10.Text = "印刷､出力"
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(889, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "得意先登録"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.pnlItiran)
        Me.pnl1.Controls.Add(Me.pnlItiranHead)
        Me.pnl1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.pnl1.Location = New System.Drawing.Point(3, 112)
        Me.pnl1.Size = New System.Drawing.Size(896, 350)
        Me.pnl1.TabIndex = 0
        '
        'pnlItiran
        '
        Me.pnlItiran.Controls.Add(Me.txtItiranYmd)
        Me.pnlItiran.Controls.Add(Me.txtItiranBugyoTorisk)
        Me.pnlItiran.Controls.Add(Me.txtItiranYayoiHjo)
        Me.pnlItiran.Controls.Add(Me.txtItiranDaijinHjo)
        Me.pnlItiran.Controls.Add(Me.cboItiranNyukinGrpKbn)
        Me.pnlItiran.Controls.Add(Me.cboItiranKeisyoNm)
        Me.pnlItiran.Controls.Add(Me.cboItiranCombo)
        Me.pnlItiran.Controls.Add(Me.txtItiranDate)
        Me.pnlItiran.Controls.Add(Me.txtItiranNum)
        Me.pnlItiran.Controls.Add(Me.txtItiranKm)
        Me.pnlItiran.Controls.Add(Me.txtItiranMstCd)
        Me.pnlItiran.Controls.Add(Me.txtItiranStr)
        Me.pnlItiran.Controls.Add(Me.txtItiranCd)
        Me.pnlItiran.Controls.Add(Me.spdMaster)
        Me.pnlItiran.Location = New System.Drawing.Point(28, 198)
        Me.pnlItiran.Name = "pnlItiran"
        Me.pnlItiran.Size = New System.Drawing.Size(867, 187)
        Me.pnlItiran.TabIndex = 1
        '
        'txtItiranYmd
        '
        Me.txtItiranYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranYmd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranYmd.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtItiranYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtItiranYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtItiranYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranYmd.Location = New System.Drawing.Point(623, 7)
        Me.txtItiranYmd.Name = "txtItiranYmd"
        Me.txtItiranYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Nullify
        Me.txtItiranYmd.orgMaxValue = "9999/12/31"
        Me.txtItiranYmd.orgMinValue = "0001/01/01"
        Me.txtItiranYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtItiranYmd, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space, System.Windows.Forms.Keys.F3}, New Object() {Me.txtItiranYmd, Me.txtItiranYmd}, New String() {"SwitchDropDown", "SetNow"}))
        Me.txtItiranYmd.Size = New System.Drawing.Size(97, 19)
        Me.txtItiranYmd.Spin.SpinOnKeys = False
        Me.txtItiranYmd.Spin.Wrap = False
        Me.txtItiranYmd.TabIndex = 12
        Me.txtItiranYmd.Value = New Date(2010, 6, 30, 1, 46, 35, 0)
        Me.txtItiranYmd.Visible = False
        '
        'txtItiranBugyoTorisk
        '
        Me.txtItiranBugyoTorisk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranBugyoTorisk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranBugyoTorisk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranBugyoTorisk.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranBugyoTorisk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranBugyoTorisk.DropDown.AllowDrop = False
        Me.txtItiranBugyoTorisk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranBugyoTorisk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranBugyoTorisk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranBugyoTorisk.HighlightText = True
        Me.txtItiranBugyoTorisk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranBugyoTorisk.Location = New System.Drawing.Point(478, 7)
        Me.txtItiranBugyoTorisk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranBugyoTorisk.Name = "txtItiranBugyoTorisk"
        Me.GcShortcut1.SetShortcuts(Me.txtItiranBugyoTorisk, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranBugyoTorisk}, New String() {"SwitchDropDown"}))
        Me.txtItiranBugyoTorisk.Size = New System.Drawing.Size(128, 19)
        Me.txtItiranBugyoTorisk.TabIndex = 10
        Me.txtItiranBugyoTorisk.Text = "1234567890123"
        '
        'txtItiranYayoiHjo
        '
        Me.txtItiranYayoiHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranYayoiHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranYayoiHjo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranYayoiHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranYayoiHjo.DropDown.AllowDrop = False
        Me.txtItiranYayoiHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranYayoiHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranYayoiHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranYayoiHjo.HighlightText = True
        Me.txtItiranYayoiHjo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranYayoiHjo.Location = New System.Drawing.Point(412, 28)
        Me.txtItiranYayoiHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranYayoiHjo.Name = "txtItiranYayoiHjo"
        Me.GcShortcut1.SetShortcuts(Me.txtItiranYayoiHjo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranYayoiHjo}, New String() {"SwitchDropDown"}))
        Me.txtItiranYayoiHjo.Size = New System.Drawing.Size(199, 19)
        Me.txtItiranYayoiHjo.TabIndex = 9
        Me.txtItiranYayoiHjo.Text = "弥生補助ＱＫＫＫＫＱＫＫ"
        '
        'txtItiranDaijinHjo
        '
        Me.txtItiranDaijinHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranDaijinHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranDaijinHjo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranDaijinHjo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDaijinHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranDaijinHjo.DropDown.AllowDrop = False
        Me.txtItiranDaijinHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranDaijinHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranDaijinHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranDaijinHjo.HighlightText = True
        Me.txtItiranDaijinHjo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranDaijinHjo.Location = New System.Drawing.Point(416, 43)
        Me.txtItiranDaijinHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranDaijinHjo.Name = "txtItiranDaijinHjo"
        Me.txtItiranDaijinHjo.Size = New System.Drawing.Size(57, 19)
        Me.txtItiranDaijinHjo.TabIndex = 8
        Me.txtItiranDaijinHjo.Text = "1234"
        '
        'cboItiranNyukinGrpKbn
        '
        Me.cboItiranNyukinGrpKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboItiranNyukinGrpKbn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranNyukinGrpKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranNyukinGrpKbn.DropDown.AllowResize = False
        Me.cboItiranNyukinGrpKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboItiranNyukinGrpKbn.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboItiranNyukinGrpKbn.HighlightText = True
        Me.cboItiranNyukinGrpKbn.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboItiranNyukinGrpKbn.ListHeaderPane.Visible = False
        Me.cboItiranNyukinGrpKbn.Location = New System.Drawing.Point(331, 44)
        Me.cboItiranNyukinGrpKbn.Name = "cboItiranNyukinGrpKbn"
        Me.cboItiranNyukinGrpKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboItiranNyukinGrpKbn.Size = New System.Drawing.Size(61, 19)
        Me.cboItiranNyukinGrpKbn.Spin.AllowSpin = False
        Me.cboItiranNyukinGrpKbn.Spin.SpinOnKeys = False
        Me.cboItiranNyukinGrpKbn.TabIndex = 7
        Me.cboItiranNyukinGrpKbn.Text = "ＫＫ"
        '
        'cboItiranKeisyoNm
        '
        Me.cboItiranKeisyoNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboItiranKeisyoNm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranKeisyoNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranKeisyoNm.DropDown.AllowResize = False
        Me.cboItiranKeisyoNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboItiranKeisyoNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboItiranKeisyoNm.HighlightText = True
        Me.cboItiranKeisyoNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboItiranKeisyoNm.ListHeaderPane.Visible = False
        Me.cboItiranKeisyoNm.Location = New System.Drawing.Point(332, 5)
        Me.cboItiranKeisyoNm.Name = "cboItiranKeisyoNm"
        Me.cboItiranKeisyoNm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranKeisyoNm, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranKeisyoNm}, New String() {"SwitchDropDown"}))
        Me.cboItiranKeisyoNm.Size = New System.Drawing.Size(61, 19)
        Me.cboItiranKeisyoNm.Spin.AllowSpin = False
        Me.cboItiranKeisyoNm.Spin.SpinOnKeys = False
        Me.cboItiranKeisyoNm.TabIndex = 7
        Me.cboItiranKeisyoNm.Text = "ＫＫ"
        '
        'cboItiranCombo
        '
        Me.cboItiranCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboItiranCombo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranCombo.DropDown.AllowResize = False
        Me.cboItiranCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboItiranCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranCombo.ListHeaderPane.Visible = False
        Me.cboItiranCombo.Location = New System.Drawing.Point(12, 3)
        Me.cboItiranCombo.Name = "cboItiranCombo"
        Me.cboItiranCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranCombo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranCombo}, New String() {"SwitchDropDown"}))
        Me.cboItiranCombo.Size = New System.Drawing.Size(62, 19)
        Me.cboItiranCombo.Spin.AllowSpin = False
        Me.cboItiranCombo.Spin.SpinOnKeys = False
        Me.cboItiranCombo.TabIndex = 0
        Me.cboItiranCombo.Visible = False
        '
        'txtItiranDate
        '
        Me.txtItiranDate.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranDate.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranDate.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtItiranDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranDate.Location = New System.Drawing.Point(100, 28)
        Me.txtItiranDate.Name = "txtItiranDate"
        Me.txtItiranDate.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Nullify
        Me.txtItiranDate.orgMaxValue = "9999/12/31"
        Me.txtItiranDate.orgMinValue = "0001/01/01"
        Me.txtItiranDate.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtItiranDate, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space, System.Windows.Forms.Keys.F3}, New Object() {Me.txtItiranDate, Me.txtItiranDate}, New String() {"SwitchDropDown", "SetNow"}))
        Me.txtItiranDate.Size = New System.Drawing.Size(70, 21)
        Me.txtItiranDate.Spin.AllowSpin = False
        Me.txtItiranDate.Spin.SpinOnKeys = False
        Me.txtItiranDate.TabIndex = 3
        Me.txtItiranDate.Value = New Date(2010, 6, 30, 1, 46, 37, 0)
        Me.txtItiranDate.Visible = False
        '
        'txtItiranNum
        '
        Me.txtItiranNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranNum.BackColor = System.Drawing.Color.White
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum.Location = New System.Drawing.Point(89, 5)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = True
        Me.txtItiranNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Nullify
        Me.txtItiranNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtItiranNum.Size = New System.Drawing.Size(56, 15)
        Me.txtItiranNum.Spin.AllowSpin = False
        Me.txtItiranNum.Spin.SpinOnKeys = False
        Me.txtItiranNum.TabIndex = 2
        Me.txtItiranNum.Visible = False
        '
        'txtItiranKm
        '
        Me.txtItiranKm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranKm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranKm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranKm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranKm.DropDown.AllowDrop = False
        Me.txtItiranKm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranKm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranKm.Format = "aA9K"
        Me.txtItiranKm.HighlightText = True
        Me.txtItiranKm.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtItiranKm.Location = New System.Drawing.Point(182, 28)
        Me.txtItiranKm.MaxLength = 30
        Me.txtItiranKm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranKm.Name = "txtItiranKm"
        Me.txtItiranKm.Size = New System.Drawing.Size(221, 20)
        Me.txtItiranKm.TabIndex = 5
        Me.txtItiranKm.Text = "KKKKQKKKKQKKKKQKKKKQKKKKQKKKKQ"
        Me.txtItiranKm.Visible = False
        '
        'txtItiranMstCd
        '
        Me.txtItiranMstCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranMstCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranMstCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranMstCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranMstCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranMstCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranMstCd.Format = "Aa9#"
        Me.txtItiranMstCd.HighlightText = True
        Me.txtItiranMstCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranMstCd.Location = New System.Drawing.Point(12, 28)
        Me.txtItiranMstCd.MaxLength = 14
        Me.txtItiranMstCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranMstCd.Name = "txtItiranMstCd"
        Me.txtItiranMstCd.orgInvalidCdClear = True
        Me.txtItiranMstCd.orgLabelNm1 = Nothing
        Me.txtItiranMstCd.orgLabelNm2 = Nothing
        Me.txtItiranMstCd.orgLabelRm = Me.lblTanRm
        Me.txtItiranMstCd.orgNeedKeyDownSansyo = True
        Me.txtItiranMstCd.orgNeedValidCheck = False
        Me.txtItiranMstCd.orgNeedZaikoYou = False
        Me.txtItiranMstCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranMstCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Nounyu
        Me.txtItiranMstCd.Size = New System.Drawing.Size(80, 20)
        Me.txtItiranMstCd.TabIndex = 1
        Me.txtItiranMstCd.Text = "1234567"
        Me.txtItiranMstCd.Visible = False
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTanRm.Location = New System.Drawing.Point(186, 55)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(91, 13)
        Me.lblTanRm.TabIndex = 39
        Me.lblTanRm.Text = "営業担当略名"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtItiranStr
        '
        Me.txtItiranStr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranStr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranStr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranStr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranStr.DropDown.AllowDrop = False
        Me.txtItiranStr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranStr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranStr.HighlightText = True
        Me.txtItiranStr.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranStr.Location = New System.Drawing.Point(242, 7)
        Me.txtItiranStr.MaxLength = 20
        Me.txtItiranStr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranStr.Name = "txtItiranStr"
        Me.txtItiranStr.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranStr.TabIndex = 6
        Me.txtItiranStr.Text = "分類名"
        Me.txtItiranStr.Visible = False
        '
        'txtItiranCd
        '
        Me.txtItiranCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtItiranCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtItiranCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd.DropDown.AllowDrop = False
        Me.txtItiranCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtItiranCd.Format = "Aa9"
        Me.txtItiranCd.HighlightText = True
        Me.txtItiranCd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranCd.Location = New System.Drawing.Point(151, 7)
        Me.txtItiranCd.MaxLength = 4
        Me.txtItiranCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranCd.Name = "txtItiranCd"
        Me.txtItiranCd.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranCd.TabIndex = 4
        Me.txtItiranCd.Text = "9999"
        Me.txtItiranCd.Visible = False
        '
        'spdMaster
        '
        Me.spdMaster.AccessibleDescription = "spdMaster, Bnr, Row 0, Column 0, "
        Me.spdMaster.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdMaster.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdMaster.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMaster.Location = New System.Drawing.Point(12, 68)
        Me.spdMaster.Name = "spdMaster"
        NamedStyle13.BackColor = System.Drawing.Color.Empty
        NamedStyle13.CellType = CheckBoxCellType3
        NamedStyle13.ForeColor = System.Drawing.Color.Empty
        NamedStyle13.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle13.Locked = False
        NamedStyle13.Renderer = CheckBoxCellType3
        NamedStyle14.BackColor = System.Drawing.Color.Empty
        NamedStyle14.CellType = TextCellType2
        NamedStyle14.ForeColor = System.Drawing.Color.Empty
        NamedStyle14.Locked = True
        NamedStyle14.Renderer = TextCellType2
        NamedStyle14.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle13, NamedStyle14})
        Me.spdMaster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMaster.SelectionBlockOptions = CType(FarPoint.Win.Spread.SelectionBlockOptions.Cells, FarPoint.Win.Spread.SelectionBlockOptions)
        Me.spdMaster.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMaster_Sheet1})
        Me.spdMaster.Size = New System.Drawing.Size(891, 356)
        Me.spdMaster.TabIndex = 11
        Me.spdMaster.SetViewportLeftColumn(0, 0, 4)
        Me.spdMaster.SetActiveViewport(0, 0, -1)
        '
        'spdMaster_Sheet1
        '
        Me.spdMaster_Sheet1.Reset()
        Me.spdMaster_Sheet1.SheetName = "Bnr"
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMaster_Sheet1.ColumnCount = 501
        Me.spdMaster_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.DarkGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMaster_Sheet1.Cells.Get(0, 1).CellType = CheckBoxCellType4
        Me.spdMaster_Sheet1.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMaster_Sheet1.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Me.spdMaster_Sheet1.Cells.Get(0, 2).StyleName = Me.C_STYLENAME_TEXT
        Me.spdMaster_Sheet1.Cells.Get(0, 2).Value = 12345678901234L
        Me.spdMaster_Sheet1.Cells.Get(0, 3).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
        Me.InitializeComponentPart6()
        Me.InitializeComponentPart7()
    End Sub

End Class
