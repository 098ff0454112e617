Partial Class FRM_LZ11_001
    Inherits MiteRio.FRM_COM01_001

    '''<summary>
    '''コンポーネント デザイナーで必要です。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim ListItem1 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
		Dim SubItem1 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
		Dim ListItem2 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
		Dim SubItem2 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
		Dim CultureInfo1 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LZ11_001))
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.lblBnrNm6 = New System.Windows.Forms.Label()
		Me.lblBnrNm5 = New System.Windows.Forms.Label()
		Me.lblBnrNm4 = New System.Windows.Forms.Label()
		Me.lblBnrNm3 = New System.Windows.Forms.Label()
		Me.lblBnrNm2 = New System.Windows.Forms.Label()
		Me.lblBnrNm1 = New System.Windows.Forms.Label()
		Me.txtBnrCd6 = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.txtBnrCd5 = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.txtBnrCd4 = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.txtBnrCd3 = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.txtBnrCd2 = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.txtBnrCd1 = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.lblTokskRmTo = New System.Windows.Forms.Label()
		Me.lblHinRmFr = New System.Windows.Forms.Label()
		Me.txtHinCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.txtHinCdFr = New MiteRio.Ctl_GcCdBox(Me.components)
		Me.txtKikanTo = New MiteRio.Ctl_GcColorDate(Me.components)
		Me.txtKikanFr = New MiteRio.Ctl_GcColorDate(Me.components)
		Me.btnSyosai = New System.Windows.Forms.Button()
		Me.btnSearch = New System.Windows.Forms.Button()
		Me.chkPreview = New MiteRio.Ctl_ColorCheck()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.cboHinNarabi = New MiteRio.Ctl_GcColorCombo(Me.components)
		Me.cboTyohyo = New MiteRio.Ctl_GcColorCombo(Me.components)
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.spdMain = New FarPoint.Win.Spread.FpSpread()
		Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
		Me.XlsxReport1 = New AdvanceSoftware.VBReport8.CellReport(Me.components)
		Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
		Me.pnlFoot.SuspendLayout()
		Me.pnlTitle.SuspendLayout()
		Me.pnl1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		CType(Me.txtBnrCd6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboHinNarabi, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboTyohyo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'pnlFoot
		Me.pnlFoot.Size = New System.Drawing.Size(814, 42)
		'btnF5
		Me.btnF5.Text = "　"
		'btnF6
		Me.btnF6.Text = "　"
		'btnF7
		Me.btnF7.Text = "　"
		'btnF11
		Me.btnF11.Text = "エクセル"
		'btnF8
		Me.btnF8.Text = "　"
		'btnF10
		Me.btnF10.Text = "印刷"
		'btnF9
		Me.btnF9.Text = "　"
		'pnlTitle
		Me.pnlTitle.Size = New System.Drawing.Size(814, 34)
		'lblFrmTitle
		Me.lblFrmTitle.Text = C_XLS_SHEET_NM
		'pnl1
		Me.pnl1.Controls.Add(Me.spdMain)
		Me.pnl1.Controls.Add(Me.Panel1)
		Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnl1.Location = New System.Drawing.Point(0, 34)
		Me.pnl1.Size = New System.Drawing.Size(814, 490)
		'Panel1
		Me.Panel1.Controls.Add(Me.lblBnrNm6)
		Me.Panel1.Controls.Add(Me.lblBnrNm5)
		Me.Panel1.Controls.Add(Me.lblBnrNm4)
		Me.Panel1.Controls.Add(Me.lblBnrNm3)
		Me.Panel1.Controls.Add(Me.lblBnrNm2)
		Me.Panel1.Controls.Add(Me.lblBnrNm1)
		Me.Panel1.Controls.Add(Me.txtBnrCd6)
		Me.Panel1.Controls.Add(Me.txtBnrCd5)
		Me.Panel1.Controls.Add(Me.txtBnrCd4)
		Me.Panel1.Controls.Add(Me.txtBnrCd3)
		Me.Panel1.Controls.Add(Me.txtBnrCd2)
		Me.Panel1.Controls.Add(Me.txtBnrCd1)
		Me.Panel1.Controls.Add(Me.Label8)
		Me.Panel1.Controls.Add(Me.Label6)
		Me.Panel1.Controls.Add(Me.lblTokskRmTo)
		Me.Panel1.Controls.Add(Me.lblHinRmFr)
		Me.Panel1.Controls.Add(Me.txtHinCdTo)
		Me.Panel1.Controls.Add(Me.txtHinCdFr)
		Me.Panel1.Controls.Add(Me.txtKikanTo)
		Me.Panel1.Controls.Add(Me.txtKikanFr)
		Me.Panel1.Controls.Add(Me.btnSyosai)
		Me.Panel1.Controls.Add(Me.btnSearch)
		Me.Panel1.Controls.Add(Me.chkPreview)
		Me.Panel1.Controls.Add(Me.Label7)
		Me.Panel1.Controls.Add(Me.Label5)
		Me.Panel1.Controls.Add(Me.cboHinNarabi)
		Me.Panel1.Controls.Add(Me.cboTyohyo)
		Me.Panel1.Controls.Add(Me.Label3)
		Me.Panel1.Controls.Add(Me.Label2)
		Me.Panel1.Controls.Add(Me.Label4)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(810, 160)
		Me.Panel1.TabIndex = 0
		'lblBnrNm6
		Me.lblBnrNm6.AutoSize = True
		Me.lblBnrNm6.Location = New System.Drawing.Point(584, 90)
		Me.lblBnrNm6.Name = "lblBnrNm6"
		Me.lblBnrNm6.Size = New System.Drawing.Size(147, C_DSN_COLS)
		Me.lblBnrNm6.TabIndex = 26
		Me.lblBnrNm6.Text = "商品分類名６７８９０"
		'lblBnrNm5
		Me.lblBnrNm5.AutoSize = True
		Me.lblBnrNm5.Location = New System.Drawing.Point(376, 90)
		Me.lblBnrNm5.Name = "lblBnrNm5"
		Me.lblBnrNm5.Size = New System.Drawing.Size(147, C_DSN_COLS)
		Me.lblBnrNm5.TabIndex = 26
		Me.lblBnrNm5.Text = "商品分類名６７８９０"
		'lblBnrNm4
		Me.lblBnrNm4.AutoSize = True
		Me.lblBnrNm4.Location = New System.Drawing.Point(169, 90)
		Me.lblBnrNm4.Name = "lblBnrNm4"
		Me.lblBnrNm4.Size = New System.Drawing.Size(147, C_DSN_COLS)
		Me.lblBnrNm4.TabIndex = 26
		Me.lblBnrNm4.Text = "商品分類名６７８９０"
		'lblBnrNm3
		Me.lblBnrNm3.AutoSize = True
		Me.lblBnrNm3.Location = New System.Drawing.Point(584, 69)
		Me.lblBnrNm3.Name = "lblBnrNm3"
		Me.lblBnrNm3.Size = New System.Drawing.Size(147, C_DSN_COLS)
		Me.lblBnrNm3.TabIndex = 26
		Me.lblBnrNm3.Text = "商品分類名６７８９０"
		'lblBnrNm2
		Me.lblBnrNm2.AutoSize = True
		Me.lblBnrNm2.Location = New System.Drawing.Point(376, 69)
		Me.lblBnrNm2.Name = "lblBnrNm2"
		Me.lblBnrNm2.Size = New System.Drawing.Size(147, C_DSN_COLS)
		Me.lblBnrNm2.TabIndex = 26
		Me.lblBnrNm2.Text = "商品分類名６７８９０"
		'lblBnrNm1
		Me.lblBnrNm1.AutoSize = True
		Me.lblBnrNm1.Location = New System.Drawing.Point(168, 69)
		Me.lblBnrNm1.Name = "lblBnrNm1"
		Me.lblBnrNm1.Size = New System.Drawing.Size(147, C_DSN_COLS)
		Me.lblBnrNm1.TabIndex = 26
		Me.lblBnrNm1.Text = "商品分類名６７８９０"
		'txtBnrCd6
		Me.txtBnrCd6.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtBnrCd6.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtBnrCd6.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtBnrCd6.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtBnrCd6.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtBnrCd6.Format = "Aa9#"
		Me.txtBnrCd6.HighlightText = True
		Me.txtBnrCd6.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtBnrCd6.Location = New System.Drawing.Point(529, 87)
		Me.txtBnrCd6.MaxLength = 4
		Me.txtBnrCd6.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
		Me.txtBnrCd6.Name = "txtBnrCd6"
		Me.txtBnrCd6.orgInvalidCdClear = True
		Me.txtBnrCd6.orgLabelNm1 = Nothing
		Me.txtBnrCd6.orgLabelNm2 = Nothing
        Me.txtBnrCd6.orgLabelRm = Me.lblBnrNm6
        Me.txtBnrCd6.orgNeedKeyDownSansyo = True
		Me.txtBnrCd6.orgNeedValidCheck = True
        Me.txtBnrCd6.orgNeedZaikoYou = False
		Me.txtBnrCd6.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
		Me.txtBnrCd6.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr6
		Me.txtBnrCd6.Size = New System.Drawing.Size(54, 19)
		Me.txtBnrCd6.TabIndex = 9
		Me.txtBnrCd6.Text = "1234"
		'txtBnrCd5
		Me.txtBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtBnrCd5.Format = "Aa9#"
		Me.txtBnrCd5.HighlightText = True
		Me.txtBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtBnrCd5.Location = New System.Drawing.Point(321, 87)
		Me.txtBnrCd5.MaxLength = 4
		Me.txtBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
		Me.txtBnrCd5.Name = "txtBnrCd5"
		Me.txtBnrCd5.orgInvalidCdClear = True
		Me.txtBnrCd5.orgLabelNm1 = Nothing
		Me.txtBnrCd5.orgLabelNm2 = Nothing
        Me.txtBnrCd5.orgLabelRm = Me.lblBnrNm5
        Me.txtBnrCd5.orgNeedKeyDownSansyo = True
		Me.txtBnrCd5.orgNeedValidCheck = True
        Me.txtBnrCd5.orgNeedZaikoYou = False
		Me.txtBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
		Me.txtBnrCd5.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr5
		Me.txtBnrCd5.Size = New System.Drawing.Size(54, 19)
		Me.txtBnrCd5.TabIndex = 8
		Me.txtBnrCd5.Text = "1234"
		'txtBnrCd4
		Me.txtBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtBnrCd4.Format = "Aa9#"
		Me.txtBnrCd4.HighlightText = True
		Me.txtBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtBnrCd4.Location = New System.Drawing.Point(114, 87)
		Me.txtBnrCd4.MaxLength = 4
		Me.txtBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
		Me.txtBnrCd4.Name = "txtBnrCd4"
		Me.txtBnrCd4.orgInvalidCdClear = True
		Me.txtBnrCd4.orgLabelNm1 = Nothing
		Me.txtBnrCd4.orgLabelNm2 = Nothing
        Me.txtBnrCd4.orgLabelRm = Me.lblBnrNm4
        Me.txtBnrCd4.orgNeedKeyDownSansyo = True
		Me.txtBnrCd4.orgNeedValidCheck = True
        Me.txtBnrCd4.orgNeedZaikoYou = False
		Me.txtBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
		Me.txtBnrCd4.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr4
		Me.txtBnrCd4.Size = New System.Drawing.Size(54, 19)
		Me.txtBnrCd4.TabIndex = 7
		Me.txtBnrCd4.Text = "1234"
		'txtBnrCd3
		Me.txtBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtBnrCd3.Format = "Aa9#"
		Me.txtBnrCd3.HighlightText = True
		Me.txtBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtBnrCd3.Location = New System.Drawing.Point(529, 66)
		Me.txtBnrCd3.MaxLength = 4
		Me.txtBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
		Me.txtBnrCd3.Name = "txtBnrCd3"
		Me.txtBnrCd3.orgInvalidCdClear = True
		Me.txtBnrCd3.orgLabelNm1 = Nothing
		Me.txtBnrCd3.orgLabelNm2 = Nothing
        Me.txtBnrCd3.orgLabelRm = Me.lblBnrNm3
        Me.txtBnrCd3.orgNeedKeyDownSansyo = True
		Me.txtBnrCd3.orgNeedValidCheck = True
        Me.txtBnrCd3.orgNeedZaikoYou = False
		Me.txtBnrCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
		Me.txtBnrCd3.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr3
		Me.txtBnrCd3.Size = New System.Drawing.Size(54, 19)
		Me.txtBnrCd3.TabIndex = 6
		Me.txtBnrCd3.Text = "1234"
		'txtBnrCd2
		Me.txtBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtBnrCd2.Format = "Aa9#"
		Me.txtBnrCd2.HighlightText = True
		Me.txtBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtBnrCd2.Location = New System.Drawing.Point(321, 66)
		Me.txtBnrCd2.MaxLength = 4
		Me.txtBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
		Me.txtBnrCd2.Name = "txtBnrCd2"
		Me.txtBnrCd2.orgInvalidCdClear = True
		Me.txtBnrCd2.orgLabelNm1 = Nothing
		Me.txtBnrCd2.orgLabelNm2 = Nothing
        Me.txtBnrCd2.orgLabelRm = Me.lblBnrNm2
        Me.txtBnrCd2.orgNeedKeyDownSansyo = True
		Me.txtBnrCd2.orgNeedValidCheck = True
        Me.txtBnrCd2.orgNeedZaikoYou = False
		Me.txtBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
		Me.txtBnrCd2.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr2
		Me.txtBnrCd2.Size = New System.Drawing.Size(54, 19)
		Me.txtBnrCd2.TabIndex = 5
		Me.txtBnrCd2.Text = "1234"
		'txtBnrCd1
		Me.txtBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtBnrCd1.Format = "Aa9#"
		Me.txtBnrCd1.HighlightText = True
		Me.txtBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtBnrCd1.Location = New System.Drawing.Point(113, 66)
		Me.txtBnrCd1.MaxLength = 4
		Me.txtBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
		Me.txtBnrCd1.Name = "txtBnrCd1"
		Me.txtBnrCd1.orgInvalidCdClear = True
		Me.txtBnrCd1.orgLabelNm1 = Nothing
		Me.txtBnrCd1.orgLabelNm2 = Nothing
        Me.txtBnrCd1.orgLabelRm = Me.lblBnrNm1
        Me.txtBnrCd1.orgNeedKeyDownSansyo = True
		Me.txtBnrCd1.orgNeedValidCheck = True
        Me.txtBnrCd1.orgNeedZaikoYou = False
		Me.txtBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
		Me.txtBnrCd1.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr1
		Me.txtBnrCd1.Size = New System.Drawing.Size(54, 19)
		Me.txtBnrCd1.TabIndex = 4
		Me.txtBnrCd1.Text = "1234"
		'Label8
		Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.Label8.Location = New System.Drawing.Point(37, 66)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(77, 19)
		Me.Label8.TabIndex = 21
		Me.Label8.Text = "分類"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'Label6
		Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.Label6.Location = New System.Drawing.Point(361, 22)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(77, 19)
		Me.Label6.TabIndex = 19
		Me.Label6.Text = "商品並び順"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'lblTokskRmTo
		Me.lblTokskRmTo.AutoSize = True
		Me.lblTokskRmTo.Location = New System.Drawing.Point(559, 110)
		Me.lblTokskRmTo.Name = "lblTokskRmTo"
		Me.lblTokskRmTo.Size = New System.Drawing.Size(133, C_DSN_COLS)
		Me.lblTokskRmTo.TabIndex = 18
		Me.lblTokskRmTo.Text = "商品略名ＫＫＫＫＱ"
		'lblHinRmFr
		Me.lblHinRmFr.AutoSize = True
		Me.lblHinRmFr.Location = New System.Drawing.Point(247, 110)
		Me.lblHinRmFr.Name = "lblHinRmFr"
		Me.lblHinRmFr.Size = New System.Drawing.Size(133, C_DSN_COLS)
		Me.lblHinRmFr.TabIndex = 18
		Me.lblHinRmFr.Text = "商品略名ＫＫＫＫＱ"
		'txtHinCdTo
		Me.txtHinCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtHinCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtHinCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtHinCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtHinCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtHinCdTo.Format = "Aa9#"
		Me.txtHinCdTo.HighlightText = True
		Me.txtHinCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtHinCdTo.Location = New System.Drawing.Point(427, 107)
		Me.txtHinCdTo.MaxLength = 14
		Me.txtHinCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
		Me.txtHinCdTo.Name = "txtHinCdTo"
		Me.txtHinCdTo.orgInvalidCdClear = True
		Me.txtHinCdTo.orgLabelNm1 = Nothing
		Me.txtHinCdTo.orgLabelNm2 = Nothing
        Me.txtHinCdTo.orgLabelRm = Me.lblTokskRmTo
        Me.txtHinCdTo.orgNeedKeyDownSansyo = True
		Me.txtHinCdTo.orgNeedValidCheck = True
        Me.txtHinCdTo.orgNeedZaikoYou = False
		Me.txtHinCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
		Me.txtHinCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
		Me.txtHinCdTo.Size = New System.Drawing.Size(126, 19)
		Me.txtHinCdTo.TabIndex = 11
		Me.txtHinCdTo.Text = "12345678901234"
		'txtHinCdFr
		Me.txtHinCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtHinCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
		Me.txtHinCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtHinCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
		Me.txtHinCdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtHinCdFr.Format = "Aa9#"
		Me.txtHinCdFr.HighlightText = True
		Me.txtHinCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtHinCdFr.Location = New System.Drawing.Point(114, 107)
		Me.txtHinCdFr.MaxLength = 14
		Me.txtHinCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
		Me.txtHinCdFr.Name = "txtHinCdFr"
		Me.txtHinCdFr.orgInvalidCdClear = True
		Me.txtHinCdFr.orgLabelNm1 = Nothing
		Me.txtHinCdFr.orgLabelNm2 = Nothing
        Me.txtHinCdFr.orgLabelRm = Me.lblHinRmFr
        Me.txtHinCdFr.orgNeedKeyDownSansyo = True
		Me.txtHinCdFr.orgNeedValidCheck = True
        Me.txtHinCdFr.orgNeedZaikoYou = False
		Me.txtHinCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
		Me.txtHinCdFr.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
		Me.txtHinCdFr.Size = New System.Drawing.Size(126, 19)
		Me.txtHinCdFr.TabIndex = 10
		Me.txtHinCdFr.Text = "12345678901234"
		'txtKikanTo
		Me.txtKikanTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtKikanTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtKikanTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtKikanTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
		Me.txtKikanTo.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtKikanTo.Location = New System.Drawing.Point(244, 44)
		Me.txtKikanTo.Name = "txtKikanTo"
		Me.txtKikanTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
		Me.txtKikanTo.orgMaxValue = "9999/12/31"
		Me.txtKikanTo.orgMinValue = "0001/01/01"
		Me.txtKikanTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
		Me.txtKikanTo.Size = New System.Drawing.Size(99, 19)
		Me.txtKikanTo.Spin.AllowSpin = False
		Me.txtKikanTo.TabIndex = 3
		Me.txtKikanTo.Value = New Date(2010, 7, 5, 14, 3, 27, 0)
		'txtKikanFr
		Me.txtKikanFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.txtKikanFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.txtKikanFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.txtKikanFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
		Me.txtKikanFr.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtKikanFr.Location = New System.Drawing.Point(114, 44)
		Me.txtKikanFr.Name = "txtKikanFr"
		Me.txtKikanFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
		Me.txtKikanFr.orgMaxValue = "9999/12/31"
		Me.txtKikanFr.orgMinValue = "0001/01/01"
		Me.txtKikanFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
		Me.txtKikanFr.Size = New System.Drawing.Size(99, 19)
		Me.txtKikanFr.Spin.AllowSpin = False
		Me.txtKikanFr.TabIndex = 2
		Me.txtKikanFr.Value = New Date(2010, 7, 5, 14, 3, 28, 0)
		'btnSyosai
		Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
		Me.btnSyosai.ForeColor = System.Drawing.Color.White
		Me.btnSyosai.Location = New System.Drawing.Point(677, 129)
		Me.btnSyosai.Name = "btnSyosai"
		Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
		Me.btnSyosai.TabIndex = 14
		Me.btnSyosai.Text = "詳細設定(&S)"
		Me.btnSyosai.UseVisualStyleBackColor = False
		'btnSearch
		Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
		Me.btnSearch.ForeColor = System.Drawing.Color.White
		Me.btnSearch.Location = New System.Drawing.Point(571, 129)
		Me.btnSearch.Name = "btnSearch"
		Me.btnSearch.Size = New System.Drawing.Size(100, 27)
		Me.btnSearch.TabIndex = C_DSN_COLS
		Me.btnSearch.Text = "集計(F1)"
		Me.btnSearch.UseVisualStyleBackColor = False
		'chkPreview
		Me.chkPreview.AutoSize = True
		Me.chkPreview.Location = New System.Drawing.Point(40, 135)
		Me.chkPreview.Name = "chkPreview"
		Me.chkPreview.Size = New System.Drawing.Size(152, 17)
		Me.chkPreview.TabIndex = 12
		Me.chkPreview.Text = "印刷プレビューあり"
		Me.chkPreview.UseVisualStyleBackColor = True
		'Label7
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(400, 110)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(21, C_DSN_COLS)
		Me.Label7.TabIndex = 8
		Me.Label7.Text = "～"
		'Label5
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(219, C_DSN_PAGEROW)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(21, C_DSN_COLS)
		Me.Label5.TabIndex = 8
		Me.Label5.Text = "～"
		'cboHinNarabi
		Me.cboHinNarabi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.cboHinNarabi.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.cboHinNarabi.DropDown.AllowResize = False
		Me.cboHinNarabi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboHinNarabi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.cboHinNarabi.ImeMode = System.Windows.Forms.ImeMode.Off
		SubItem1.Value = "商品コード"
		ListItem1.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem1})
		SubItem2.Value = "商品カナ"
		ListItem2.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem2})
		Me.cboHinNarabi.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem1, ListItem2})
		Me.cboHinNarabi.ListHeaderPane.Visible = False
		Me.cboHinNarabi.Location = New System.Drawing.Point(437, 22)
		Me.cboHinNarabi.Name = "cboHinNarabi"
		Me.cboHinNarabi.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
		Me.cboHinNarabi.Size = New System.Drawing.Size(120, 19)
		Me.cboHinNarabi.TabIndex = 1
		'cboTyohyo
		Me.cboTyohyo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
		Me.cboTyohyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
		Me.cboTyohyo.DropDown.AllowResize = False
		Me.cboTyohyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTyohyo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
		Me.cboTyohyo.ImeMode = System.Windows.Forms.ImeMode.Off
		Me.cboTyohyo.ListHeaderPane.Visible = False
		Me.cboTyohyo.Location = New System.Drawing.Point(114, 22)
		Me.cboTyohyo.Name = "cboTyohyo"
		Me.cboTyohyo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
		Me.cboTyohyo.Size = New System.Drawing.Size(229, 19)
		Me.cboTyohyo.TabIndex = 0
		'Label3
		Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.Label3.Location = New System.Drawing.Point(37, 107)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(77, 19)
		Me.Label3.TabIndex = 0
		Me.Label3.Text = "商品"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'Label2
		Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.Label2.Location = New System.Drawing.Point(37, 44)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(77, 19)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "期間"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'Label4
		Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.Label4.Location = New System.Drawing.Point(37, 22)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(77, 19)
		Me.Label4.TabIndex = 0
		Me.Label4.Text = "帳票種別"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'Label1
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(12, 7)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(63, C_DSN_COLS)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "出力条件"
		'spdMain
		Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0, "
		Me.spdMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
		Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.spdMain.Location = New System.Drawing.Point(0, 160)
		Me.spdMain.Name = "spdMain"
		Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
		Me.spdMain.Size = New System.Drawing.Size(810, 326)
		Me.spdMain.TabIndex = 0
		Me.spdMain.TabStrip.ActiveSheetTab.BackColor = System.Drawing.Color.White
		Me.spdMain.TabStrip.DefaultSheetTab.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
		Me.spdMain.SetViewportLeftColumn(0, 0, 6)
		Me.spdMain.SetActiveViewport(0, 0, -1)
		'spdMain_Sheet1
		Me.spdMain_Sheet1.Reset()
		Me.spdMain_Sheet1.SheetName = "Sheet1"
		Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
		Me.spdMain_Sheet1.ColumnCount = 27
		Me.spdMain_Sheet1.ColumnHeader.RowCount = 2
		Me.spdMain_Sheet1.RowCount = 1
		Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
		Me.spdMain_Sheet1.Cells.Get(0, 3).Value = "XXXX"
		Me.spdMain_Sheet1.Cells.Get(0, 5).Value = "XXXXQXXXXQXXX"
		Me.spdMain_Sheet1.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
		Me.spdMain_Sheet1.Cells.Get(0, 7).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 7).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 7).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 7).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 8).Value = "ＫＫＫＫＱ"
		Me.spdMain_Sheet1.Cells.Get(0, 9).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 9).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 4
		Me.spdMain_Sheet1.Cells.Get(0, 9).ParseFormatString = "N"
		Me.spdMain_Sheet1.Cells.Get(0, 9).Value = 9999999.9999R
		Me.spdMain_Sheet1.Cells.Get(0, 10).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 10).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 10).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 10).Value = 99999999999L
		Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 11).Value = 99999999999L
		Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 12).Value = 99999999999L
		Me.spdMain_Sheet1.Cells.Get(0, C_DSN_COLS).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, C_DSN_COLS).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, C_DSN_COLS).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, C_DSN_COLS).Value = 99999999999L
		Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 14).Value = 99999999999L
		Me.spdMain_Sheet1.Cells.Get(0, 15).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 15).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 15).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 15).Value = 99999999999L
		Me.spdMain_Sheet1.Cells.Get(0, 16).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 16).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 16).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 16).Value = 99999999999L
		Me.spdMain_Sheet1.Cells.Get(0, 17).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 17).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 5
		Me.spdMain_Sheet1.Cells.Get(0, 17).ParseFormatString = "N"
		Me.spdMain_Sheet1.Cells.Get(0, 17).Value = 9999999.99993R
		Me.spdMain_Sheet1.Cells.Get(0, 18).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 18).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 18).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 18).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 19).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 19).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 19).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 19).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 21).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 21).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 21).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 21).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 22).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 22).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 22).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 22).Value = 99999
		Me.spdMain_Sheet1.Cells.Get(0, 23).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 23).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 23).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 23).Value = 99999999999L
		Me.spdMain_Sheet1.Cells.Get(0, 24).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
		CType(Me.spdMain_Sheet1.Cells.Get(0, 24).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
		Me.spdMain_Sheet1.Cells.Get(0, 24).ParseFormatString = "n"
		Me.spdMain_Sheet1.Cells.Get(0, 24).Value = 99999999999L
		Me.spdMain_Sheet1.Cells.Get(0, 25).Value = "9999/99/99"
		Me.spdMain_Sheet1.Cells.Get(0, 26).Value = "9999/99/99"
		Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
		Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
		Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
		Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
		Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "グループコード"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).RowSpan = 2
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "商品コード"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).RowSpan = 2
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "商品名"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).RowSpan = 2
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "標準入数"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).RowSpan = 2
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "棚卸評価法"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).RowSpan = 2
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "単価"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).ColumnSpan = 7
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "数量"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 17).RowSpan = 2
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "ｹｰｽ単価"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 18).ColumnSpan = 7
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "ケース(数量÷標準入数)"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 25).RowSpan = 2
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 25).Value = "最終仕入日"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 26).RowSpan = 2
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 26).Value = "最終売上日"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 0).Value = "計フラグ"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 1).Value = "ソートキー２"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 2).Value = "非表示商品コード"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "グループ名"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 10).Value = "繰越数量"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 11).Value = "仕入数量"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 12).Value = "売上数量"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, C_DSN_COLS).Value = "入庫・生産"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, C_DSN_COLS).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 14).Value = "出庫・部品"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 15).Value = "残高数量"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 16).Value = "残高金額"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 18).Value = "繰越"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 19).Value = "仕入"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 20).Value = "売上"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 21).Value = "入庫"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 22).Value = "出庫"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 22).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 23).Value = "残高"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 23).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 24).Value = "残高金額"
		Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 24).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
		Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
		Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
		Me.spdMain_Sheet1.ColumnHeader.Rows.Get(0).Height = 19.0!
		Me.spdMain_Sheet1.ColumnHeader.Rows.Get(1).Height = 18.0!
		Me.spdMain_Sheet1.Columns.Get(0).Label = "計フラグ"
		Me.spdMain_Sheet1.Columns.Get(0).Width = 32.0!
		Me.spdMain_Sheet1.Columns.Get(1).Label = "ソートキー２"
		Me.spdMain_Sheet1.Columns.Get(1).Width = 28.0!
		Me.spdMain_Sheet1.Columns.Get(3).Width = 45.0!
		Me.spdMain_Sheet1.Columns.Get(4).Label = "グループ名"
		Me.spdMain_Sheet1.Columns.Get(4).Width = 27.0!
		Me.spdMain_Sheet1.Columns.Get(5).Width = 97.0!
		Me.spdMain_Sheet1.Columns.Get(6).Width = 277.0!
		Me.spdMain_Sheet1.Columns.Get(7).Width = 70.0!
		Me.spdMain_Sheet1.Columns.Get(8).Width = 76.0!
		Me.spdMain_Sheet1.Columns.Get(9).Width = 101.0!
		Me.spdMain_Sheet1.Columns.Get(10).Label = "繰越数量"
		Me.spdMain_Sheet1.Columns.Get(10).Width = 90.0!
		Me.spdMain_Sheet1.Columns.Get(11).Label = "仕入数量"
		Me.spdMain_Sheet1.Columns.Get(11).Width = 90.0!
		Me.spdMain_Sheet1.Columns.Get(12).Label = "売上数量"
		Me.spdMain_Sheet1.Columns.Get(12).Width = 90.0!
		Me.spdMain_Sheet1.Columns.Get(C_DSN_COLS).Label = "入庫・生産"
		Me.spdMain_Sheet1.Columns.Get(C_DSN_COLS).Width = 90.0!
		Me.spdMain_Sheet1.Columns.Get(14).Label = "出庫・部品"
		Me.spdMain_Sheet1.Columns.Get(14).Width = 90.0!
		Me.spdMain_Sheet1.Columns.Get(15).Label = "残高数量"
		Me.spdMain_Sheet1.Columns.Get(15).Width = 90.0!
		Me.spdMain_Sheet1.Columns.Get(16).Label = "残高金額"
		Me.spdMain_Sheet1.Columns.Get(16).Width = 107.0!
		Me.spdMain_Sheet1.Columns.Get(17).Width = 100.0!
		Me.spdMain_Sheet1.Columns.Get(18).Label = "繰越"
		Me.spdMain_Sheet1.Columns.Get(18).Width = 55.0!
		Me.spdMain_Sheet1.Columns.Get(19).Label = "仕入"
		Me.spdMain_Sheet1.Columns.Get(19).Width = 55.0!
		Me.spdMain_Sheet1.Columns.Get(20).Label = "売上"
		Me.spdMain_Sheet1.Columns.Get(20).Width = 55.0!
		Me.spdMain_Sheet1.Columns.Get(21).Label = "入庫"
		Me.spdMain_Sheet1.Columns.Get(21).Width = 55.0!
		Me.spdMain_Sheet1.Columns.Get(22).Label = "出庫"
		Me.spdMain_Sheet1.Columns.Get(22).Width = 55.0!
		Me.spdMain_Sheet1.Columns.Get(23).Label = "残高"
		Me.spdMain_Sheet1.Columns.Get(23).Width = 55.0!
		Me.spdMain_Sheet1.Columns.Get(24).Label = "残高金額"
		Me.spdMain_Sheet1.Columns.Get(24).Width = 107.0!
		Me.spdMain_Sheet1.Columns.Get(25).Width = 85.0!
		Me.spdMain_Sheet1.Columns.Get(26).Width = 85.0!
		Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
		Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
		Me.spdMain_Sheet1.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
		Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
		Me.spdMain_Sheet1.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
		Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
		Me.spdMain_Sheet1.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
		Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
		Me.spdMain_Sheet1.FrozenColumnCount = 6
		Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
		Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
		Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
		Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
		Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
		Me.spdMain_Sheet1.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
		Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
		Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
		Me.spdMain_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
		Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
		'FRM_LZ11_001
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
		Me.ClientSize = New System.Drawing.Size(814, 566)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "FRM_LZ11_001"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.pnlFoot.ResumeLayout(False)
		Me.pnlTitle.ResumeLayout(False)
		Me.pnlTitle.PerformLayout()
		Me.pnl1.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		CType(Me.txtBnrCd6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboHinNarabi, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboTyohyo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
		Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
		Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
		Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
		Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.DefaultStyle.Locked = False
		Me.spdMain_Sheet1.Protect = True
		CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
