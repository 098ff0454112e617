Partial Class ProductProfitLossForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListItem3 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem5 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem4 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem6 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem5 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem7 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem6 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem8 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim CultureInfo1 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductProfitLossForm))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DisplayCombo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.ProductNameToLabel = New System.Windows.Forms.Label()
        Me.ProductNameFromLabel = New System.Windows.Forms.Label()
        Me.txtHinCdTo = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinCdFr = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtKikanTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtKikanFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.chkPreview = New MiteRio.Ctl_ColorCheck()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.AggregationCombo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport8.CellReport(Me.components)
        Me.XlsxReport2 = New AdvanceSoftware.VBReport8.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spdMain_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DisplayCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AggregationCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 517)
        Me.pnlFoot.Size = New System.Drawing.Size(972, 49)
        '
        'btnF5
        '
        Me.btnF5.Text = ""
        '
        'btnF6
        '
        Me.btnF6.Text = ""
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = "エクセル"
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "印刷"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(972, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "商品損益一覧表"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdMain)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(972, 483)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DisplayCombo)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.ProductNameToLabel)
        Me.Panel1.Controls.Add(Me.ProductNameFromLabel)
        Me.Panel1.Controls.Add(Me.txtHinCdTo)
        Me.Panel1.Controls.Add(Me.txtHinCdFr)
        Me.Panel1.Controls.Add(Me.txtKikanTo)
        Me.Panel1.Controls.Add(Me.txtKikanFr)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.AggregationCombo)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(968, 136)
        Me.Panel1.TabIndex = 0
        '
        'DisplayCombo
        '
        Me.DisplayCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.DisplayCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.DisplayCombo.DropDown.AllowResize = False
        Me.DisplayCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DisplayCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.DisplayCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        SubItem5.Value = "在庫分・在庫以外　合算"
        ListItem3.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem5})
        SubItem6.Value = "在庫分のみ"
        ListItem4.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem6})
        SubItem7.Value = "在庫分以外のみ"
        ListItem5.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem7})
        SubItem8.Value = "上段：在庫分　下段：在庫分以外"
        ListItem6.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem8})
        Me.DisplayCombo.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem3, ListItem4, ListItem5, ListItem6})
        Me.DisplayCombo.ListHeaderPane.Visible = False
        Me.DisplayCombo.Location = New System.Drawing.Point(438, 33)
        Me.DisplayCombo.Name = "DisplayCombo"
        Me.DisplayCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.DisplayCombo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, (CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys))}, New Object() {Me.DisplayCombo, Me.DisplayCombo}, New String() {"ShortcutClear", "ApplyRecommendedValue"}))
        Me.DisplayCombo.Size = New System.Drawing.Size(181, 19)
        Me.DisplayCombo.TabIndex = 188
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(373, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 19)
        Me.Label6.TabIndex = 187
        Me.Label6.Text = "表示"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(678, 99)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 186
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(572, 99)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 185
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'ProductNameToLabel
        '
        Me.ProductNameToLabel.AutoSize = True
        Me.ProductNameToLabel.Location = New System.Drawing.Point(542, 79)
        Me.ProductNameToLabel.Name = "ProductNameToLabel"
        Me.ProductNameToLabel.Size = New System.Drawing.Size(133, 13)
        Me.ProductNameToLabel.TabIndex = 18
        Me.ProductNameToLabel.Text = "商品略名ＫＫＫＫＱ"
        '
        'ProductNameFromLabel
        '
        Me.ProductNameFromLabel.AutoSize = True
        Me.ProductNameFromLabel.Location = New System.Drawing.Point(245, 79)
        Me.ProductNameFromLabel.Name = "ProductNameFromLabel"
        Me.ProductNameFromLabel.Size = New System.Drawing.Size(133, 13)
        Me.ProductNameFromLabel.TabIndex = 18
        Me.ProductNameFromLabel.Text = "商品略名ＫＫＫＫＱ"
        '
        'txtHinCdTo
        '
        Me.txtHinCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCdTo.Format = "Aa9#"
        Me.txtHinCdTo.HighlightText = True
        Me.txtHinCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdTo.Location = New System.Drawing.Point(410, 75)
        Me.txtHinCdTo.MaxLength = 14
        Me.txtHinCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdTo.Name = "txtHinCdTo"
        Me.txtHinCdTo.orgInvalidCdClear = True
        Me.txtHinCdTo.orgLabelNm1 = Nothing
        Me.txtHinCdTo.orgLabelNm2 = Nothing
        Me.txtHinCdTo.orgLabelRm = Me.ProductNameToLabel
        Me.txtHinCdTo.orgNeedKeyDownSansyo = True
        Me.txtHinCdTo.orgNeedValidCheck = True
        Me.txtHinCdTo.orgNeedZaikoYou = False
        Me.txtHinCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdTo.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdTo.Size = New System.Drawing.Size(126, 19)
        Me.txtHinCdTo.TabIndex = 5
        Me.txtHinCdTo.Text = "12345678901234"
        '
        'txtHinCdFr
        '
        Me.txtHinCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCdFr.Format = "Aa9#"
        Me.txtHinCdFr.HighlightText = True
        Me.txtHinCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCdFr.Location = New System.Drawing.Point(112, 75)
        Me.txtHinCdFr.MaxLength = 14
        Me.txtHinCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCdFr.Name = "txtHinCdFr"
        Me.txtHinCdFr.orgInvalidCdClear = True
        Me.txtHinCdFr.orgLabelNm1 = Nothing
        Me.txtHinCdFr.orgLabelNm2 = Nothing
        Me.txtHinCdFr.orgLabelRm = Me.ProductNameFromLabel
        Me.txtHinCdFr.orgNeedKeyDownSansyo = True
        Me.txtHinCdFr.orgNeedValidCheck = True
        Me.txtHinCdFr.orgNeedZaikoYou = False
        Me.txtHinCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCdFr.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCdFr.Size = New System.Drawing.Size(126, 19)
        Me.txtHinCdFr.TabIndex = 4
        Me.txtHinCdFr.Text = "12345678901234"
        '
        'txtKikanTo
        '
        Me.txtKikanTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikanTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikanTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKikanTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKikanTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikanTo.Location = New System.Drawing.Point(241, 54)
        Me.txtKikanTo.Name = "txtKikanTo"
        Me.txtKikanTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtKikanTo.orgMaxValue = "9999/12/31"
        Me.txtKikanTo.orgMinValue = "0001/01/01"
        Me.txtKikanTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKikanTo.Size = New System.Drawing.Size(99, 19)
        Me.txtKikanTo.Spin.AllowSpin = False
        Me.txtKikanTo.TabIndex = 3
        Me.txtKikanTo.Value = New Date(2010, 7, 1, 19, 13, 31, 0)
        '
        'txtKikanFr
        '
        Me.txtKikanFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKikanFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikanFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKikanFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKikanFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKikanFr.Location = New System.Drawing.Point(111, 54)
        Me.txtKikanFr.Name = "txtKikanFr"
        Me.txtKikanFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtKikanFr.orgMaxValue = "9999/12/31"
        Me.txtKikanFr.orgMinValue = "0001/01/01"
        Me.txtKikanFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKikanFr.Size = New System.Drawing.Size(99, 19)
        Me.txtKikanFr.Spin.AllowSpin = False
        Me.txtKikanFr.TabIndex = 2
        Me.txtKikanFr.Value = New Date(2010, 7, 1, 19, 13, 31, 0)
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(38, 99)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 16
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(383, 79)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "～"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(216, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "～"
        '
        'AggregationCombo
        '
        Me.AggregationCombo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.AggregationCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.AggregationCombo.DropDown.AllowResize = False
        Me.AggregationCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AggregationCombo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.AggregationCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.AggregationCombo.ListHeaderPane.Visible = False
        Me.AggregationCombo.Location = New System.Drawing.Point(112, 34)
        Me.AggregationCombo.Name = "AggregationCombo"
        Me.AggregationCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.AggregationCombo.Size = New System.Drawing.Size(229, 19)
        Me.AggregationCombo.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(35, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "商品"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(35, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "期間"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(35, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "帳票種別"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力条件"
        '
        'XlsxReport1
        '
        '
        'XlsxReport2
        '
        '
        'GcShortcut1
        '
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0, XXXXQXXXXQXXXXQ"
        Me.spdMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 136)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1, Me.spdMain_Sheet2})
        Me.spdMain.Size = New System.Drawing.Size(968, 343)
        Me.spdMain.TabIndex = 187
        Me.spdMain.TabStrip.ActiveSheetTab.BackColor = System.Drawing.Color.White
        Me.spdMain.TabStrip.DefaultSheetTab.BackColor = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.spdMain.SetViewportLeftColumn(0, 0, 2)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        Me.spdMain.SetViewportLeftColumn(1, 0, 2)
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ColumnCount = 21
        Me.spdMain_Sheet1.ColumnHeader.RowCount = 2
        Me.spdMain_Sheet1.RowCount = 1
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.Cells.Get(0, 0).Value = "XXXXQXXXXQXXXXQ"
        Me.spdMain_Sheet1.Cells.Get(0, 1).Value = "ＸＸＸＸＱＸＸＸＸＱＸＸＸＸＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 2).Value = "ＸＸＸＸＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 3).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 3).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 3).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 3).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 4).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 4).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 4).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 4).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 5).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 5).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 5).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 5).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 6).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 6).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 6).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 6).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 7).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 7).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 7).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 7).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 8).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 8).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 8).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 8).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 9).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 9).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 9).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 9).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 10).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 10).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 10).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 10).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 11).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 11).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 12).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 12).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 13).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 13).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 14).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 14).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 15).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 15).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 15).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 15).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 16).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 16).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 16).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 16).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 17).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 17).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 17).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 17).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 18).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 18).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 18).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 18).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 19).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 19).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 19).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 19).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 20).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet1.Cells.Get(0, 20).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet1.Cells.Get(0, 20).ParseFormatString = "n"
        Me.spdMain_Sheet1.Cells.Get(0, 20).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "商品コード"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "商品名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "棚卸評価法"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "月初在庫"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "仕入"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "入出庫"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "生産"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "売上"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 13).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "月末在庫"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 15).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 15).Value = "売上原価"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 16).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 16).Value = "損益"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 17).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 17).Value = "利益率"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 18).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 18).Value = "売上原価計"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 19).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 19).Value = "損益計"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 20).RowSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 20).Value = "利益率計"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 3).Value = "数量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 4).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 5).Value = "数量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 6).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 7).Value = "数量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 8).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 9).Value = "数量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 10).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 11).Value = "数量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 12).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 13).Value = "数量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 14).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.Rows.Get(0).Height = 19.0!
        Me.spdMain_Sheet1.ColumnHeader.Rows.Get(1).Height = 18.0!
        Me.spdMain_Sheet1.Columns.Get(0).Width = 120.0!
        Me.spdMain_Sheet1.Columns.Get(1).Width = 219.0!
        Me.spdMain_Sheet1.Columns.Get(2).Width = 89.0!
        Me.spdMain_Sheet1.Columns.Get(3).Label = "数量"
        Me.spdMain_Sheet1.Columns.Get(3).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(4).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(4).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(5).Label = "数量"
        Me.spdMain_Sheet1.Columns.Get(5).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(6).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(6).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(7).Label = "数量"
        Me.spdMain_Sheet1.Columns.Get(7).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(8).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(8).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(9).Label = "数量"
        Me.spdMain_Sheet1.Columns.Get(9).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(10).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(10).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(11).Label = "数量"
        Me.spdMain_Sheet1.Columns.Get(11).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(12).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(12).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(13).Label = "数量"
        Me.spdMain_Sheet1.Columns.Get(13).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(14).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(14).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(15).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(16).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(17).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(18).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(19).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(20).Width = 80.0!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet1.FrozenColumnCount = 2
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '  Restore reference style so that formulas and custom names written by user will use A1 style (default)
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdMain_Sheet2
        '
        Me.spdMain_Sheet2.Reset()
        Me.spdMain_Sheet2.SheetName = "Sheet2"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet2.ColumnCount = 21
        Me.spdMain_Sheet2.ColumnHeader.RowCount = 2
        Me.spdMain_Sheet2.RowCount = 1
        Me.spdMain_Sheet2.ActiveColumnIndex = 4
        Me.spdMain_Sheet2.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet2.Cells.Get(0, 0).Value = "XXXXQXXXXQXXXXQ"
        Me.spdMain_Sheet2.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.Cells.Get(0, 1).Value = "ＸＸＸＸＱＸＸＸＸＱＸＸＸＸＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 2).Value = "ＸＸＸＸＱ"
        Me.spdMain_Sheet2.Cells.Get(0, 3).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 3).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 3).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 3).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 4).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 4).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 4).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 4).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 5).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 5).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 5).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 5).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 6).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 6).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 6).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 6).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 7).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 7).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 7).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 7).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 8).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 8).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 8).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 8).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 9).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 9).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 9).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 9).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 10).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 10).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 10).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 10).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 11).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 11).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 11).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 11).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 12).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 12).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 12).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 12).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 13).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 13).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 13).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 13).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 14).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 14).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 14).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 14).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 15).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 15).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 15).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 15).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 16).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 16).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 16).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 16).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 17).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 17).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 17).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 17).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 18).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 18).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 18).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 18).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 19).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 19).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 19).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 19).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.Cells.Get(0, 20).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.IFormatProvider)
        CType(Me.spdMain_Sheet2.Cells.Get(0, 20).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Sheet2.Cells.Get(0, 20).ParseFormatString = "n"
        Me.spdMain_Sheet2.Cells.Get(0, 20).Value = CType(99999999999, Long)
        Me.spdMain_Sheet2.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 0).Value = "商品コード"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 1).RowSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 1).Value = "商品名"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 2).RowSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 2).Value = "棚卸評価法"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 3).Value = "売上"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 5).ColumnSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 5).Value = "月初在庫"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 7).ColumnSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 7).Value = "仕入"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 9).ColumnSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 9).Value = "入出庫"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 11).ColumnSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 11).Value = "生産"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 13).ColumnSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 13).Value = "月末在庫"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 15).RowSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 15).Value = "売上原価"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 16).RowSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 16).Value = "損益"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 17).RowSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 17).Value = "利益率"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 18).RowSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 18).Value = "売上原価計"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 19).RowSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 19).Value = "損益計"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 20).RowSpan = 2
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(0, 20).Value = "利益率計"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 3).Value = "数量"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 4).Value = "金額"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 5).Value = "数量"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 6).Value = "金額"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 7).Value = "数量"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 8).Value = "金額"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 9).Value = "数量"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 10).Value = "金額"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 11).Value = "数量"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 12).Value = "金額"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 13).Value = "数量"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 14).Value = "金額"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 15).Value = "員数"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 16).Value = "重量"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 17).Value = "金額"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 18).Value = "員数"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 19).Value = "重量"
        Me.spdMain_Sheet2.ColumnHeader.Cells.Get(1, 20).Value = "金額"
        Me.spdMain_Sheet2.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.ColumnHeader.Rows.Get(0).Height = 19.0!
        Me.spdMain_Sheet2.ColumnHeader.Rows.Get(1).Height = 18.0!
        Me.spdMain_Sheet2.Columns.Get(0).Width = 120.0!
        Me.spdMain_Sheet2.Columns.Get(1).Width = 219.0!
        Me.spdMain_Sheet2.Columns.Get(2).Width = 91.0!
        Me.spdMain_Sheet2.Columns.Get(3).Label = "数量"
        Me.spdMain_Sheet2.Columns.Get(3).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(4).Label = "金額"
        Me.spdMain_Sheet2.Columns.Get(4).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(5).Label = "数量"
        Me.spdMain_Sheet2.Columns.Get(5).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(6).Label = "金額"
        Me.spdMain_Sheet2.Columns.Get(6).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(7).Label = "数量"
        Me.spdMain_Sheet2.Columns.Get(7).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(8).Label = "金額"
        Me.spdMain_Sheet2.Columns.Get(8).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(9).Label = "数量"
        Me.spdMain_Sheet2.Columns.Get(9).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(10).Label = "金額"
        Me.spdMain_Sheet2.Columns.Get(10).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(11).Label = "数量"
        Me.spdMain_Sheet2.Columns.Get(11).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(12).Label = "金額"
        Me.spdMain_Sheet2.Columns.Get(12).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(13).Label = "数量"
        Me.spdMain_Sheet2.Columns.Get(13).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(14).Label = "金額"
        Me.spdMain_Sheet2.Columns.Get(14).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(15).Label = "員数"
        Me.spdMain_Sheet2.Columns.Get(15).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(16).Label = "重量"
        Me.spdMain_Sheet2.Columns.Get(16).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(17).Label = "金額"
        Me.spdMain_Sheet2.Columns.Get(17).Width = 80.0!
        Me.spdMain_Sheet2.Columns.Get(18).Label = "員数"
        Me.spdMain_Sheet2.Columns.Get(18).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(19).Label = "重量"
        Me.spdMain_Sheet2.Columns.Get(19).Width = 100.0!
        Me.spdMain_Sheet2.Columns.Get(20).Label = "金額"
        Me.spdMain_Sheet2.Columns.Get(20).Width = 80.0!
        Me.spdMain_Sheet2.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet2.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet2.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet2.FrozenColumnCount = 2
        Me.spdMain_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet2.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet2.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Sheet2.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdMain_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        '  Restore reference style so that formulas and custom names written by user will use A1 style (default)
        Me.spdMain_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'ProductProfitLossForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(972, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_LZ21_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DisplayCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikanTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikanFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AggregationCombo, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.spdMain_Sheet2.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet2.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet2.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.DefaultStyle.Locked = False
        Me.spdMain_Sheet2.Protect = True
        CType(Me.spdMain_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
