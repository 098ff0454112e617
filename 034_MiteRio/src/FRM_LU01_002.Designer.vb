Partial Class FRM_LU01_002
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListItem2 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem2 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem1 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem4 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.menuKoumoku = New System.Windows.Forms.Panel()
        Me.cboJoken = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.btnHozonSakujo = New System.Windows.Forms.Button()
        Me.btnHozonUwagaki = New System.Windows.Forms.Button()
        Me.btnHozonNamae = New System.Windows.Forms.Button()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.tab1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnlTab1 = New System.Windows.Forms.Panel()
        Me.chkKesiZan = New MiteRio.Ctl_ColorCheck()
        Me.chkKesiAll = New MiteRio.Ctl_ColorCheck()
        Me.chkMeisaiMemoOn = New MiteRio.Ctl_ColorCheck()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.lblSyukeiType = New System.Windows.Forms.Label()
        Me.chkSouGokeiOn = New MiteRio.Ctl_ColorCheck()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.lblLineCount = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.cboZeiSyutuHou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboKey1 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.chkGokeiOn3 = New MiteRio.Ctl_ColorCheck()
        Me.chkZeiKomi = New MiteRio.Ctl_ColorCheck()
        Me.chkGokeiOn2 = New MiteRio.Ctl_ColorCheck()
        Me.chkGokeiOn1 = New MiteRio.Ctl_ColorCheck()
        Me.cboKey2 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboKey3 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.pnlTab2 = New System.Windows.Forms.Panel()
        Me.pnlKoumokuGoukei = New System.Windows.Forms.Panel()
        Me.lblKoumokuGoukei = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.spdOutputItem = New FarPoint.Win.Spread.FpSpread()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuItemToLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemToRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.spdOutputItem_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spdOutputItem_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.btnMoveLeft = New System.Windows.Forms.Button()
        Me.btnDelColumn = New System.Windows.Forms.Button()
        Me.btnAddColumn = New System.Windows.Forms.Button()
        Me.btnMoveRight = New System.Windows.Forms.Button()
        Me.btnSelectOutput = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.pnlTab3 = New System.Windows.Forms.Panel()
        Me.txtApprovalYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtApprovalYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblSyouninYMD = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.lblSyouninTitle = New System.Windows.Forms.Label()
        Me.lblApproverNm = New System.Windows.Forms.Label()
        Me.txtApproverCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.chkAPPROVALFL_EndApprove = New MiteRio.Ctl_ColorCheck()
        Me.chkAPPROVALFL_Back = New MiteRio.Ctl_ColorCheck()
        Me.chkAPPROVALFL_Save = New MiteRio.Ctl_ColorCheck()
        Me.chkAPPROVALFL_Request = New MiteRio.Ctl_ColorCheck()
        Me.lblSyouninState = New System.Windows.Forms.Label()
        Me.lblSyukkaKennpinn = New System.Windows.Forms.Label()
        Me.chkSyukka_KennpinnOn = New MiteRio.Ctl_ColorCheck()
        Me.chkSyukka_KennpinnOFF = New MiteRio.Ctl_ColorCheck()
        Me.txtRateTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton15 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtRateFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton16 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblRate_Kara = New System.Windows.Forms.Label()
        Me.lblRate_Title = New System.Windows.Forms.Label()
        Me.lblTokskTnoHukumu = New System.Windows.Forms.Label()
        Me.lblTokskTnoTitle = New System.Windows.Forms.Label()
        Me.txtTokskTno = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtChgYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtChgYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.pnlTorihiki = New System.Windows.Forms.Panel()
        Me.radTorihikiMae = New MiteRio.Ctl_ColorRadio()
        Me.radTorihikiAll = New MiteRio.Ctl_ColorRadio()
        Me.radTorihikiKake = New MiteRio.Ctl_ColorRadio()
        Me.radTorihikiCash = New MiteRio.Ctl_ColorRadio()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkKeijoOff = New MiteRio.Ctl_ColorCheck()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkKeijoOn = New MiteRio.Ctl_ColorCheck()
        Me.txtDenNoFr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton11 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtDenNoTo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton12 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblInpmanRm = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtInpman = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblNounyuTitle = New System.Windows.Forms.Label()
        Me.lblTekiyouHukumu = New System.Windows.Forms.Label()
        Me.txtTekiyou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblKenmeiTitle = New System.Windows.Forms.Label()
        Me.lblMemoHukumu = New System.Windows.Forms.Label()
        Me.lblMemoTitle = New System.Windows.Forms.Label()
        Me.lblKenmeiHukumu = New System.Windows.Forms.Label()
        Me.lblVesselName_Fukumu = New System.Windows.Forms.Label()
        Me.lblShipVia_Fukumu = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.lblGotantouHukumu = New System.Windows.Forms.Label()
        Me.lblVesselName_Title = New System.Windows.Forms.Label()
        Me.lblShipVia_Title = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.lblGotantouTitle = New System.Windows.Forms.Label()
        Me.txtMemo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTikuTitle = New System.Windows.Forms.Label()
        Me.txtKenmei = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtVesselName = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTekiyouTitle = New System.Windows.Forms.Label()
        Me.txtShipVia = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtBusyo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtGotantou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtSimeYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtTikuNm = New System.Windows.Forms.Label()
        Me.txtTokskCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTokskRm = New System.Windows.Forms.Label()
        Me.lblBukaRm = New System.Windows.Forms.Label()
        Me.txtNounyuCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblNounyuRm = New System.Windows.Forms.Label()
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTikuCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.pnlTab4 = New System.Windows.Forms.Panel()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.lblJyuNoKara = New System.Windows.Forms.Label()
        Me.lblJyuNoTitle = New System.Windows.Forms.Label()
        Me.txtJyuNoFr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton13 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtJyuNoTo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton14 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtGaiKinTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton20 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtKinTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton10 = New GrapeCity.Win.Editors.DropDownButton()
        Me.cboDenkuRm = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtGaiTankaTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton19 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtTankaTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHinCdFr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRmFr = New System.Windows.Forms.Label()
        Me.txtCaseSurTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtIriSurTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurTo = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHinCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRmTo = New System.Windows.Forms.Label()
        Me.txtSirskCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblSirskRm = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblSoukoNm = New System.Windows.Forms.Label()
        Me.pnlMark = New System.Windows.Forms.Panel()
        Me.radMarkAll = New MiteRio.Ctl_ColorRadio()
        Me.radMarkNasi = New MiteRio.Ctl_ColorRadio()
        Me.radMarkAri = New MiteRio.Ctl_ColorRadio()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtKikaku = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label57 = New System.Windows.Forms.Label()
        Me.lblGaiKin_Kara = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cboKazeiRm = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboHinSyuRm = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.lblGaiTanka_Kara = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtCaseSurFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtIriSurFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSurFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtGaiTankaFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton18 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtTankaFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtGaiKinFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton17 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtKinFr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblCaseSurTitle = New System.Windows.Forms.Label()
        Me.lblIriSurTitle = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblGaiTanka_Title = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblGaiKin_Title = New System.Windows.Forms.Label()
        Me.lblSirskTitle = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.lblSoukoTitle = New System.Windows.Forms.Label()
        Me.lblHinNm2Title = New System.Windows.Forms.Label()
        Me.txtHinmei = New MiteRio.Ctl_GcColorText(Me.components)
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.pnlTab5 = New System.Windows.Forms.Panel()
        Me.lblHinBnrNm6 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd6 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm5 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd5 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm4 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd4 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblGaikokuFl_Title = New System.Windows.Forms.Label()
        Me.chkGaikoku_Soto = New MiteRio.Ctl_ColorCheck()
        Me.chkGaikoku_Uti = New MiteRio.Ctl_ColorCheck()
        Me.lblHinBnrNm3 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd3 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm2 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd2 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.lblTokTanRm = New System.Windows.Forms.Label()
        Me.txtTokskKbn1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTokBukaRm = New System.Windows.Forms.Label()
        Me.txtTokSime = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtHinKbn1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtTokskKbn2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinBnrNm1 = New System.Windows.Forms.Label()
        Me.txtHinKbn2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTokBnrNm5 = New System.Windows.Forms.Label()
        Me.lblTokBnrNm4 = New System.Windows.Forms.Label()
        Me.lblTokBnrNm3 = New System.Windows.Forms.Label()
        Me.lblTokBnrNm2 = New System.Windows.Forms.Label()
        Me.lblTokBnrNm1 = New System.Windows.Forms.Label()
        Me.txtTokskKbn3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm5 = New System.Windows.Forms.Label()
        Me.txtHinKbn3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTokskKbnNm5 = New System.Windows.Forms.Label()
        Me.txtTokskKbn4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm4 = New System.Windows.Forms.Label()
        Me.txtHinKbn4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTokskKbnNm4 = New System.Windows.Forms.Label()
        Me.txtTokskKbn5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm3 = New System.Windows.Forms.Label()
        Me.txtHinKbn5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTokskKbnNm3 = New System.Windows.Forms.Label()
        Me.txtTokBnrCd5 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTokBnrCd4 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTokBnrCd3 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTokBnrCd2 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTokBnrCd1 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinKbnNm2 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd1 = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTokskKbnNm2 = New System.Windows.Forms.Label()
        Me.cboNyukinGrpKbn = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboTokJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.lblHinKbnNm1 = New System.Windows.Forms.Label()
        Me.txtTokBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTokskKbnNm1 = New System.Windows.Forms.Label()
        Me.txtTokTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.pnl6 = New System.Windows.Forms.Panel()
        Me.txtDesignSheetNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.btnShowDesignXls = New System.Windows.Forms.Button()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.chkKaiPage = New MiteRio.Ctl_ColorCheck()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.cboPrinter = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.menuKoumoku.SuspendLayout()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlTab1.SuspendLayout()
        CType(Me.cboZeiSyutuHou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.pnlTab2.SuspendLayout()
        Me.pnlKoumokuGoukei.SuspendLayout()
        CType(Me.spdOutputItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.spdOutputItem_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdOutputItem_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.pnlTab3.SuspendLayout()
        CType(Me.txtApprovalYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtApprovalYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtApproverCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRateTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRateFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskTno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChgYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChgYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTorihiki.SuspendLayout()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVesselName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtShipVia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBusyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSimeYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNounyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTikuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.pnlTab4.SuspendLayout()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGaiKinTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKinTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDenkuRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGaiTankaTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTankaTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaseSurTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIriSurTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMark.SuspendLayout()
        CType(Me.txtKikaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKazeiRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboHinSyuRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaseSurFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIriSurFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGaiTankaFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTankaFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGaiKinFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKinFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinmei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.pnlTab5.SuspendLayout()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokSime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboNyukinGrpKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTokJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.pnl6.SuspendLayout()
        CType(Me.txtDesignSheetNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(15, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "並べ替え"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(12, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "帳票種類"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'menuKoumoku
        '
        Me.menuKoumoku.Controls.Add(Me.cboJoken)
        Me.menuKoumoku.Controls.Add(Me.btnHozonSakujo)
        Me.menuKoumoku.Controls.Add(Me.btnHozonUwagaki)
        Me.menuKoumoku.Controls.Add(Me.btnHozonNamae)
        Me.menuKoumoku.Controls.Add(Me.Label2)
        Me.menuKoumoku.Dock = System.Windows.Forms.DockStyle.Top
        Me.menuKoumoku.Location = New System.Drawing.Point(0, 0)
        Me.menuKoumoku.Name = "menuKoumoku"
        Me.menuKoumoku.Size = New System.Drawing.Size(744, 43)
        Me.menuKoumoku.TabIndex = 0
        '
        'cboJoken
        '
        Me.cboJoken.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJoken.DropDown.AllowResize = False
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJoken.ListHeaderPane.Visible = False
        Me.cboJoken.Location = New System.Drawing.Point(89, 10)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboJoken, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboJoken}, New String() {"SwitchDropDown"}))
        Me.cboJoken.Size = New System.Drawing.Size(269, 19)
        Me.cboJoken.TabIndex = 0
        '
        'btnHozonSakujo
        '
        Me.btnHozonSakujo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHozonSakujo.ForeColor = System.Drawing.Color.White
        Me.btnHozonSakujo.Location = New System.Drawing.Point(647, 7)
        Me.btnHozonSakujo.Name = "btnHozonSakujo"
        Me.btnHozonSakujo.Size = New System.Drawing.Size(85, 25)
        Me.btnHozonSakujo.TabIndex = 3
        Me.btnHozonSakujo.Text = "削除(&D)"
        Me.btnHozonSakujo.UseVisualStyleBackColor = False
        '
        'btnHozonUwagaki
        '
        Me.btnHozonUwagaki.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHozonUwagaki.ForeColor = System.Drawing.Color.White
        Me.btnHozonUwagaki.Location = New System.Drawing.Point(364, 7)
        Me.btnHozonUwagaki.Name = "btnHozonUwagaki"
        Me.btnHozonUwagaki.Size = New System.Drawing.Size(107, 25)
        Me.btnHozonUwagaki.TabIndex = 1
        Me.btnHozonUwagaki.Text = "上書保存(&S)"
        Me.btnHozonUwagaki.UseVisualStyleBackColor = False
        '
        'btnHozonNamae
        '
        Me.btnHozonNamae.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHozonNamae.ForeColor = System.Drawing.Color.White
        Me.btnHozonNamae.Location = New System.Drawing.Point(475, 7)
        Me.btnHozonNamae.Name = "btnHozonNamae"
        Me.btnHozonNamae.Size = New System.Drawing.Size(168, 25)
        Me.btnHozonNamae.TabIndex = 2
        Me.btnHozonNamae.Text = "名前を付けて保存(&A)"
        Me.btnHozonNamae.UseVisualStyleBackColor = False
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label54.Location = New System.Drawing.Point(15, 160)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(77, 19)
        Me.Label54.TabIndex = 0
        Me.Label54.Text = "税出力"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tab1
        '
        Me.tab1.Controls.Add(Me.TabPage1)
        Me.tab1.Controls.Add(Me.TabPage2)
        Me.tab1.Controls.Add(Me.TabPage3)
        Me.tab1.Controls.Add(Me.TabPage4)
        Me.tab1.Controls.Add(Me.TabPage5)
        Me.tab1.Controls.Add(Me.TabPage6)
        Me.tab1.Location = New System.Drawing.Point(5, 49)
        Me.tab1.Name = "tab1"
        Me.tab1.SelectedIndex = 0
        Me.tab1.Size = New System.Drawing.Size(730, 340)
        Me.tab1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.pnlTab1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(722, 313)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "全般"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnlTab1
        '
        Me.pnlTab1.Controls.Add(Me.chkKesiZan)
        Me.pnlTab1.Controls.Add(Me.chkKesiAll)
        Me.pnlTab1.Controls.Add(Me.chkMeisaiMemoOn)
        Me.pnlTab1.Controls.Add(Me.Label64)
        Me.pnlTab1.Controls.Add(Me.Label60)
        Me.pnlTab1.Controls.Add(Me.lblSyukeiType)
        Me.pnlTab1.Controls.Add(Me.chkSouGokeiOn)
        Me.pnlTab1.Controls.Add(Me.Label52)
        Me.pnlTab1.Controls.Add(Me.lblLineCount)
        Me.pnlTab1.Controls.Add(Me.Label50)
        Me.pnlTab1.Controls.Add(Me.cboZeiSyutuHou)
        Me.pnlTab1.Controls.Add(Me.Label3)
        Me.pnlTab1.Controls.Add(Me.Label17)
        Me.pnlTab1.Controls.Add(Me.Label13)
        Me.pnlTab1.Controls.Add(Me.Label4)
        Me.pnlTab1.Controls.Add(Me.cboKey1)
        Me.pnlTab1.Controls.Add(Me.chkGokeiOn3)
        Me.pnlTab1.Controls.Add(Me.chkZeiKomi)
        Me.pnlTab1.Controls.Add(Me.chkGokeiOn2)
        Me.pnlTab1.Controls.Add(Me.chkGokeiOn1)
        Me.pnlTab1.Controls.Add(Me.cboKey2)
        Me.pnlTab1.Controls.Add(Me.cboKey3)
        Me.pnlTab1.Controls.Add(Me.Label54)
        Me.pnlTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab1.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab1.Name = "pnlTab1"
        Me.pnlTab1.Size = New System.Drawing.Size(716, 307)
        Me.pnlTab1.TabIndex = 0
        '
        'chkKesiZan
        '
        Me.chkKesiZan.AutoSize = True
        Me.chkKesiZan.Location = New System.Drawing.Point(200, 140)
        Me.chkKesiZan.Name = "chkKesiZan"
        Me.chkKesiZan.Size = New System.Drawing.Size(68, 17)
        Me.chkKesiZan.TabIndex = 8
        Me.chkKesiZan.Text = "未消込"
        Me.chkKesiZan.UseVisualStyleBackColor = True
        '
        'chkKesiAll
        '
        Me.chkKesiAll.AutoSize = True
        Me.chkKesiAll.Location = New System.Drawing.Point(98, 140)
        Me.chkKesiAll.Name = "chkKesiAll"
        Me.chkKesiAll.Size = New System.Drawing.Size(96, 17)
        Me.chkKesiAll.TabIndex = 7
        Me.chkKesiAll.Text = "全額消込済"
        Me.chkKesiAll.UseVisualStyleBackColor = True
        '
        'chkMeisaiMemoOn
        '
        Me.chkMeisaiMemoOn.AutoSize = True
        Me.chkMeisaiMemoOn.Location = New System.Drawing.Point(98, 118)
        Me.chkMeisaiMemoOn.Name = "chkMeisaiMemoOn"
        Me.chkMeisaiMemoOn.Size = New System.Drawing.Size(82, 17)
        Me.chkMeisaiMemoOn.TabIndex = 6
        Me.chkMeisaiMemoOn.Text = "表示する"
        Me.chkMeisaiMemoOn.UseVisualStyleBackColor = True
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label64.Location = New System.Drawing.Point(15, 138)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(77, 19)
        Me.Label64.TabIndex = 43
        Me.Label64.Text = "消込"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label60.Location = New System.Drawing.Point(15, 116)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(77, 19)
        Me.Label60.TabIndex = 43
        Me.Label60.Text = "メモ行"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSyukeiType
        '
        Me.lblSyukeiType.AutoSize = True
        Me.lblSyukeiType.Location = New System.Drawing.Point(101, 97)
        Me.lblSyukeiType.Name = "lblSyukeiType"
        Me.lblSyukeiType.Size = New System.Drawing.Size(49, 13)
        Me.lblSyukeiType.TabIndex = 42
        Me.lblSyukeiType.Text = "明細表"
        '
        'chkSouGokeiOn
        '
        Me.chkSouGokeiOn.AutoSize = True
        Me.chkSouGokeiOn.Location = New System.Drawing.Point(98, 184)
        Me.chkSouGokeiOn.Name = "chkSouGokeiOn"
        Me.chkSouGokeiOn.Size = New System.Drawing.Size(82, 17)
        Me.chkSouGokeiOn.TabIndex = 11
        Me.chkSouGokeiOn.Text = "表示する"
        Me.chkSouGokeiOn.UseVisualStyleBackColor = True
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label52.Location = New System.Drawing.Point(15, 182)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(77, 19)
        Me.Label52.TabIndex = 41
        Me.Label52.Text = "総合計"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLineCount
        '
        Me.lblLineCount.AutoSize = True
        Me.lblLineCount.Location = New System.Drawing.Point(299, 97)
        Me.lblLineCount.Name = "lblLineCount"
        Me.lblLineCount.Size = New System.Drawing.Size(63, 13)
        Me.lblLineCount.TabIndex = 33
        Me.lblLineCount.Text = "１行形式"
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label50.Location = New System.Drawing.Point(216, 94)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(77, 19)
        Me.Label50.TabIndex = 32
        Me.Label50.Text = "出力形式"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboZeiSyutuHou
        '
        Me.cboZeiSyutuHou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboZeiSyutuHou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboZeiSyutuHou.DropDown.AllowResize = False
        Me.cboZeiSyutuHou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZeiSyutuHou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboZeiSyutuHou.ImeMode = System.Windows.Forms.ImeMode.Off
        SubItem2.Value = "一括税出力"
        ListItem2.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem2})
        SubItem4.Value = "調整税出力"
        ListItem1.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem4})
        Me.cboZeiSyutuHou.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem2, ListItem1})
        Me.cboZeiSyutuHou.ListHeaderPane.Visible = False
        Me.cboZeiSyutuHou.Location = New System.Drawing.Point(181, 161)
        Me.cboZeiSyutuHou.Name = "cboZeiSyutuHou"
        Me.cboZeiSyutuHou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboZeiSyutuHou.Size = New System.Drawing.Size(120, 19)
        Me.cboZeiSyutuHou.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(15, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "集計タイプ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(15, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(77, 19)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "並べ替え"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(15, 43)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 19)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "並べ替え"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKey1
        '
        Me.cboKey1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey1.DropDown.AllowResize = False
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey1.ListHeaderPane.Visible = False
        Me.cboKey1.Location = New System.Drawing.Point(93, 22)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey1.Size = New System.Drawing.Size(120, 19)
        Me.cboKey1.TabIndex = 0
        '
        'chkGokeiOn3
        '
        Me.chkGokeiOn3.AutoSize = True
        Me.chkGokeiOn3.Location = New System.Drawing.Point(219, 66)
        Me.chkGokeiOn3.Name = "chkGokeiOn3"
        Me.chkGokeiOn3.Size = New System.Drawing.Size(82, 17)
        Me.chkGokeiOn3.TabIndex = 5
        Me.chkGokeiOn3.Text = "合計表示"
        Me.chkGokeiOn3.UseVisualStyleBackColor = True
        '
        'chkZeiKomi
        '
        Me.chkZeiKomi.AutoSize = True
        Me.chkZeiKomi.Checked = True
        Me.chkZeiKomi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZeiKomi.Location = New System.Drawing.Point(98, 162)
        Me.chkZeiKomi.Name = "chkZeiKomi"
        Me.chkZeiKomi.Size = New System.Drawing.Size(68, 17)
        Me.chkZeiKomi.TabIndex = 9
        Me.chkZeiKomi.Text = "税込み"
        Me.chkZeiKomi.UseVisualStyleBackColor = True
        '
        'chkGokeiOn2
        '
        Me.chkGokeiOn2.AutoSize = True
        Me.chkGokeiOn2.Location = New System.Drawing.Point(219, 45)
        Me.chkGokeiOn2.Name = "chkGokeiOn2"
        Me.chkGokeiOn2.Size = New System.Drawing.Size(82, 17)
        Me.chkGokeiOn2.TabIndex = 3
        Me.chkGokeiOn2.Text = "合計表示"
        Me.chkGokeiOn2.UseVisualStyleBackColor = True
        '
        'chkGokeiOn1
        '
        Me.chkGokeiOn1.AutoSize = True
        Me.chkGokeiOn1.Location = New System.Drawing.Point(219, 24)
        Me.chkGokeiOn1.Name = "chkGokeiOn1"
        Me.chkGokeiOn1.Size = New System.Drawing.Size(82, 17)
        Me.chkGokeiOn1.TabIndex = 1
        Me.chkGokeiOn1.Text = "合計表示"
        Me.chkGokeiOn1.UseVisualStyleBackColor = True
        '
        'cboKey2
        '
        Me.cboKey2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey2.DropDown.AllowResize = False
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey2.ListHeaderPane.Visible = False
        Me.cboKey2.Location = New System.Drawing.Point(93, 43)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey2.Size = New System.Drawing.Size(120, 19)
        Me.cboKey2.TabIndex = 2
        '
        'cboKey3
        '
        Me.cboKey3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey3.DropDown.AllowResize = False
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey3.ListHeaderPane.Visible = False
        Me.cboKey3.Location = New System.Drawing.Point(93, 64)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey3.Size = New System.Drawing.Size(120, 19)
        Me.cboKey3.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.pnlTab2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(722, 313)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "出力項目選択"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlTab2
        '
        Me.pnlTab2.Controls.Add(Me.pnlKoumokuGoukei)
        Me.pnlTab2.Controls.Add(Me.Label49)
        Me.pnlTab2.Controls.Add(Me.spdOutputItem)
        Me.pnlTab2.Controls.Add(Me.btnMoveLeft)
        Me.pnlTab2.Controls.Add(Me.btnDelColumn)
        Me.pnlTab2.Controls.Add(Me.btnAddColumn)
        Me.pnlTab2.Controls.Add(Me.btnMoveRight)
        Me.pnlTab2.Controls.Add(Me.btnSelectOutput)
        Me.pnlTab2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab2.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab2.Name = "pnlTab2"
        Me.pnlTab2.Size = New System.Drawing.Size(716, 307)
        Me.pnlTab2.TabIndex = 0
        '
        'pnlKoumokuGoukei
        '
        Me.pnlKoumokuGoukei.BackColor = System.Drawing.Color.Gray
        Me.pnlKoumokuGoukei.Controls.Add(Me.lblKoumokuGoukei)
        Me.pnlKoumokuGoukei.Location = New System.Drawing.Point(267, 229)
        Me.pnlKoumokuGoukei.Name = "pnlKoumokuGoukei"
        Me.pnlKoumokuGoukei.Size = New System.Drawing.Size(427, 100)
        Me.pnlKoumokuGoukei.TabIndex = 2
        Me.pnlKoumokuGoukei.Visible = False
        '
        'lblKoumokuGoukei
        '
        Me.lblKoumokuGoukei.ForeColor = System.Drawing.Color.White
        Me.lblKoumokuGoukei.Location = New System.Drawing.Point(3, 24)
        Me.lblKoumokuGoukei.Name = "lblKoumokuGoukei"
        Me.lblKoumokuGoukei.Size = New System.Drawing.Size(245, 13)
        Me.lblKoumokuGoukei.TabIndex = 0
        Me.lblKoumokuGoukei.Text = "合計表は出力項目の選択はできません"
        Me.lblKoumokuGoukei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(15, 10)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(651, 13)
        Me.Label49.TabIndex = 3
        Me.Label49.Text = "出力項目を変更する場合は変更したい場所を選択して「出力項目変更」ボタンをクリックしてください"
        '
        'spdOutputItem
        '
        Me.spdOutputItem.AccessibleDescription = "spdOutputItem, Shteet2, Row 0, Column 0, "
        Me.spdOutputItem.ContextMenuStrip = Me.ContextMenuStrip1
        Me.spdOutputItem.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdOutputItem.Location = New System.Drawing.Point(9, 50)
        Me.spdOutputItem.Name = "spdOutputItem"
        Me.spdOutputItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdOutputItem.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdOutputItem_Sheet1, Me.spdOutputItem_Sheet2})
        Me.spdOutputItem.Size = New System.Drawing.Size(699, 87)
        Me.spdOutputItem.TabIndex = 0
        Me.spdOutputItem.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spdOutputItem.ActiveSheetIndex = 1
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemToLeft, Me.menuItemToRight, Me.menuItemChange})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(147, 70)
        '
        'menuItemToLeft
        '
        Me.menuItemToLeft.Name = "menuItemToLeft"
        Me.menuItemToLeft.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToLeft.Text = "列を左に移動"
        '
        'menuItemToRight
        '
        Me.menuItemToRight.Name = "menuItemToRight"
        Me.menuItemToRight.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToRight.Text = "列を右移動"
        '
        'menuItemChange
        '
        Me.menuItemChange.Name = "menuItemChange"
        Me.menuItemChange.Size = New System.Drawing.Size(146, 22)
        Me.menuItemChange.Text = "出力項目変更"
        '
        'spdOutputItem_Sheet1
        '
        Me.spdOutputItem_Sheet1.Reset()
        Me.spdOutputItem_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdOutputItem_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet1.ColumnCount = 1
        Me.spdOutputItem_Sheet1.RowCount = 1
        Me.spdOutputItem_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdOutputItem_Sheet1.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet1.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Numbers
        Me.spdOutputItem_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet1.DefaultStyle.CellType = TextCellType1
        Me.spdOutputItem_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet1.DefaultStyle.Locked = True
        Me.spdOutputItem_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet1.DefaultStyle.Renderer = TextCellType1
        Me.spdOutputItem_Sheet1.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdOutputItem_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet1.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer)))
        Me.spdOutputItem_Sheet1.Protect = True
        Me.spdOutputItem_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdOutputItem_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet1.RowHeader.Visible = False
        Me.spdOutputItem_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet1.SheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet1.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

End Class
