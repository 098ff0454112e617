<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderImportForm
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim NamedStyle1 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CheckBoxCellType2 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim NamedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(C_STYLENAME_TEXT)
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CultureInfo1 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderImportForm))
        Me.pnlItiran = New System.Windows.Forms.Panel()
        Me.cboItiranCombo = New Ctl_GcColorCombo(Me.components)
        Me.txtDummy = New Ctl_GcColorText(Me.components)
        Me.txtItiranDate = New Ctl_GcColorDate(Me.components)
        Me.txtItiranNum = New Ctl_GcColorNum(Me.components)
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Bnr = New FarPoint.Win.Spread.SheetView()
        Me.ImeComp = New GrapeCity.Win.Editors.GcIme()
        Me.pnlItiranHead = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMitNoAimai = New Ctl_GcColorText(Me.components)
        Me.txtHtuYmdTo = New Ctl_GcColorDate(Me.components)
        Me.txtHtuYmdFrom = New Ctl_GcColorDate(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTokskRmTo = New System.Windows.Forms.Label()
        Me.lblTokskRmFrom = New System.Windows.Forms.Label()
        Me.txtTokskCdTo = New Ctl_GcCdBox(Me.components)
        Me.txtTokskCdFrom = New Ctl_GcCdBox(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New Ani_ProgressRev()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlItiran.SuspendLayout()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Bnr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlItiranHead.SuspendLayout()
        CType(Me.txtMitNoAimai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHtuYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHtuYmdFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCdFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(917, 42)
        Me.pnlFoot.TabIndex = 2
        '
        'btnF5
        '
        Me.btnF5.Text = "取込"
        '
        'btnF6
        '
        Me.btnF6.Text = ""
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
        Me.btnF11.Text = ""
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = ""
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(917, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "BtoB受注インポート"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.pnlItiran)
        Me.pnl1.Controls.Add(Me.pnlItiranHead)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(917, 490)
        Me.pnl1.TabIndex = 0
        '
        'pnlItiran
        '
        Me.pnlItiran.Controls.Add(Me.cboItiranCombo)
        Me.pnlItiran.Controls.Add(Me.txtDummy)
        Me.pnlItiran.Controls.Add(Me.txtItiranDate)
        Me.pnlItiran.Controls.Add(Me.txtItiranNum)
        Me.pnlItiran.Controls.Add(Me.spdMain)
        Me.pnlItiran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItiran.Location = New System.Drawing.Point(0, 74)
        Me.pnlItiran.Name = "pnlItiran"
        Me.pnlItiran.Size = New System.Drawing.Size(915, 414)
        Me.pnlItiran.TabIndex = 1
        '
        'cboItiranCombo
        '
        Me.cboItiranCombo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboItiranCombo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboItiranCombo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranCombo.DropDown.AllowResize = False
        Me.cboItiranCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranCombo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboItiranCombo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranCombo.ListHeaderPane.Visible = False
        Me.cboItiranCombo.Location = New System.Drawing.Point(456, 24)
        Me.cboItiranCombo.Name = "cboItiranCombo"
        Me.cboItiranCombo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboItiranCombo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboItiranCombo}, New String() {"SwitchDropDown"}))
        Me.cboItiranCombo.Size = New System.Drawing.Size(120, 19)
        Me.cboItiranCombo.Spin.AllowSpin = False
        Me.cboItiranCombo.Spin.SpinOnKeys = False
        Me.cboItiranCombo.Spin.SpinOnWheel = False
        Me.cboItiranCombo.Spin.Wrap = False
        Me.cboItiranCombo.TabIndex = 10
        Me.cboItiranCombo.Visible = False
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDummy.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtDummy.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(275, 12)
        Me.txtDummy.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 9
        Me.txtDummy.Text = "ダミ－"
        '
        'txtItiranDate
        '
        Me.txtItiranDate.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranDate.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranDate.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranDate.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtItiranDate.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranDate.Location = New System.Drawing.Point(173, 11)
        Me.txtItiranDate.Name = "txtItiranDate"
        Me.txtItiranDate.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranDate.orgMaxValue = "9999/12/31"
        Me.txtItiranDate.orgMinValue = "0001/01/01"
        Me.txtItiranDate.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtItiranDate, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space, System.Windows.Forms.Keys.F3}, New Object() {Me.txtItiranDate, Me.txtItiranDate}, New String() {"SwitchDropDown", "SetNow"}))
        Me.txtItiranDate.Size = New System.Drawing.Size(70, 21)
        Me.txtItiranDate.Spin.AllowSpin = False
        Me.txtItiranDate.Spin.SpinOnKeys = False
        Me.txtItiranDate.TabIndex = 3
        Me.txtItiranDate.Value = New Date(2010, 6, 30, 15, 44, 31, 0)
        Me.txtItiranDate.Visible = False
        '
        'txtItiranNum
        '
        Me.txtItiranNum.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtItiranNum.BackColor = System.Drawing.Color.White
        Me.txtItiranNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranNum.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtItiranNum.HighlightText = True
        Me.txtItiranNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranNum.Location = New System.Drawing.Point(89, 14)
        Me.txtItiranNum.Name = "txtItiranNum"
        Me.txtItiranNum.orgDisableArrowKeys = True
        Me.txtItiranNum.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtItiranNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtItiranNum.Size = New System.Drawing.Size(56, 15)
        Me.txtItiranNum.Spin.AllowSpin = False
        Me.txtItiranNum.Spin.SpinOnKeys = False
        Me.txtItiranNum.TabIndex = 2
        Me.txtItiranNum.Visible = False
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Bnr, Row 0, Column 0, "
        Me.spdMain.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdMain.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdMain.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(12, 68)
        Me.spdMain.Name = "spdMain"
        NamedStyle1.CellType = CheckBoxCellType2
        NamedStyle1.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle1.Locked = False
        NamedStyle1.NoteIndicatorColor = System.Drawing.Color.Red
        NamedStyle1.Renderer = CheckBoxCellType2
        NamedStyle2.CellType = TextCellType1
        NamedStyle2.Locked = True
        NamedStyle2.NoteIndicatorColor = System.Drawing.Color.Red
        NamedStyle2.Renderer = TextCellType1
        NamedStyle2.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle1, NamedStyle2})
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Bnr})
        Me.spdMain.Size = New System.Drawing.Size(891, 356)
        Me.spdMain.TabIndex = 10
        Me.spdMain.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMain.SetViewportLeftColumn(0, 0, 8)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        '
        'spdMain_Bnr
        '
        Me.spdMain_Bnr.Reset()
        Me.spdMain_Bnr.SheetName = "Bnr"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdMain_Bnr.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Bnr.ColumnCount = 487
        Me.spdMain_Bnr.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.DarkGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(155, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Bnr.Cells.Get(0, 3).Value = "XXXXXXXXXQXXXX"
        Me.spdMain_Bnr.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdMain_Bnr.Cells.Get(0, 5).Value = "XXXX/XX/XX"
        Me.spdMain_Bnr.Cells.Get(0, 6).Value = "XXXX/XX/XX"
        Me.spdMain_Bnr.Cells.Get(0, 7).Value = "MYYYYMMDD999"
        Me.spdMain_Bnr.Cells.Get(0, 8).Value = "XXXXXXXXXQXXXXXXXXXQXXXXXXXXXQ"
        Me.spdMain_Bnr.Cells.Get(0, 9).Value = "XXXXXXXXXQ"
        Me.spdMain_Bnr.Cells.Get(0, 10).Value = "XXXXXXXXXQ"
        Me.spdMain_Bnr.Cells.Get(0, 11).Value = "MYYYYMMDD999"
        Me.spdMain_Bnr.Cells.Get(0, 12).Value = "XXXXXXXXXQXXXXXXXXXQXXXXXXXXX"
        Me.spdMain_Bnr.Cells.Get(0, 13).Value = "XXXXXXXXXQXXXX"
        Me.spdMain_Bnr.Cells.Get(0, 14).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdMain_Bnr.Cells.Get(0, 15).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdMain_Bnr.Cells.Get(0, 16).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Bnr.Cells.Get(0, 16).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 4
        Me.spdMain_Bnr.Cells.Get(0, 16).ParseFormatString = "N"
        Me.spdMain_Bnr.Cells.Get(0, 16).Value = 9999999.9999
        Me.spdMain_Bnr.Cells.Get(0, 17).Value = "ＫＫ"
        Me.spdMain_Bnr.Cells.Get(0, 18).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Bnr.Cells.Get(0, 18).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 4
        Me.spdMain_Bnr.Cells.Get(0, 18).ParseFormatString = "N"
        Me.spdMain_Bnr.Cells.Get(0, 18).Value = 9999999.9999
        Me.spdMain_Bnr.Cells.Get(0, 19).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Bnr.Cells.Get(0, 19).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 4
        Me.spdMain_Bnr.Cells.Get(0, 19).ParseFormatString = "N"
        Me.spdMain_Bnr.Cells.Get(0, 19).Value = 9999999.9999
        Me.spdMain_Bnr.Cells.Get(0, 20).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Bnr.Cells.Get(0, 20).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
        Me.spdMain_Bnr.Cells.Get(0, 20).ParseFormatString = "n"
        Me.spdMain_Bnr.Cells.Get(0, 20).Value = 999
        Me.spdMain_Bnr.Cells.Get(0, 21).Value = "XXXX/XX/XX"
        Me.spdMain_Bnr.Cells.Get(0, 22).Value = "XXXX/XX/XX"
        Me.spdMain_Bnr.Cells.Get(0, 23).ParseFormatInfo = CType(CultureInfo1.NumberFormat.Clone, System.Globalization.NumberFormatInfo)
        CType(Me.spdMain_Bnr.Cells.Get(0, 23).ParseFormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 4
        Me.spdMain_Bnr.Cells.Get(0, 23).ParseFormatString = "N"
        Me.spdMain_Bnr.Cells.Get(0, 23).Value = 9999999.9999
        Me.spdMain_Bnr.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Bnr.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Bnr.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Bnr.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Bnr.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 0).Value = "行Idx"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 1).Value = "非表示処理区分"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 2).Value = "処理"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 3).Value = "得意先コード"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 4).Value = "得意先略名"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 5).Value = "見積日"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 6).Value = "発注日"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 7).Value = "見積No"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 8).Value = "見積Noフル（非表示）"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 9).Value = "アカウント名"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 10).Value = "メールアドレス（非表示）"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 11).Value = "レコードNo"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 12).Value = "レコードNoフル"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 13).Value = "商品ｺｰﾄﾞ"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 14).Value = "商品名１"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 15).Value = "商品名２"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 16).Value = "数量"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 17).Value = "単位"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 18).Value = "単価"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 19).Value = "金額"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 20).Value = "ﾘｰﾄﾞﾀｲﾑ"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 21).Value = "希望納期"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 22).Value = "回答納期"
        Me.spdMain_Bnr.ColumnHeader.Cells.Get(0, 23).Value = "単位重量"
        Me.spdMain_Bnr.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.ColumnHeader.Rows.Get(0).Height = 19.0!
        Me.spdMain_Bnr.Columns.Get(3).Label = "得意先コード"
        Me.spdMain_Bnr.Columns.Get(3).Width = 107.0!
        Me.spdMain_Bnr.Columns.Get(4).Label = "得意先略名"
        Me.spdMain_Bnr.Columns.Get(4).Width = 149.0!
        Me.spdMain_Bnr.Columns.Get(5).Label = "見積日"
        Me.spdMain_Bnr.Columns.Get(5).Width = 87.0!
        Me.spdMain_Bnr.Columns.Get(6).Label = "発注日"
        Me.spdMain_Bnr.Columns.Get(6).Width = 87.0!
        Me.spdMain_Bnr.Columns.Get(7).Label = "見積No"
        Me.spdMain_Bnr.Columns.Get(7).Width = 100.0!
        Me.spdMain_Bnr.Columns.Get(8).Label = "見積Noフル（非表示）"
        Me.spdMain_Bnr.Columns.Get(8).Width = 228.0!
        Me.spdMain_Bnr.Columns.Get(9).Label = "アカウント名"
        Me.spdMain_Bnr.Columns.Get(9).Width = 100.0!
        Me.spdMain_Bnr.Columns.Get(10).Label = "メールアドレス（非表示）"
        Me.spdMain_Bnr.Columns.Get(10).Width = 194.0!
        Me.spdMain_Bnr.Columns.Get(11).Label = "レコードNo"
        Me.spdMain_Bnr.Columns.Get(11).Width = 100.0!
        Me.spdMain_Bnr.Columns.Get(12).Label = "レコードNoフル"
        Me.spdMain_Bnr.Columns.Get(12).Width = 219.0!
        Me.spdMain_Bnr.Columns.Get(13).Label = "商品ｺｰﾄﾞ"
        Me.spdMain_Bnr.Columns.Get(13).Width = 116.0!
        Me.spdMain_Bnr.Columns.Get(14).Label = "商品名１"
        Me.spdMain_Bnr.Columns.Get(14).Width = 200.0!
        Me.spdMain_Bnr.Columns.Get(15).Label = "商品名２"
        Me.spdMain_Bnr.Columns.Get(15).Width = 141.0!
        Me.spdMain_Bnr.Columns.Get(16).Label = "数量"
        Me.spdMain_Bnr.Columns.Get(16).Width = 110.0!
        Me.spdMain_Bnr.Columns.Get(18).Label = "単価"
        Me.spdMain_Bnr.Columns.Get(18).Width = 110.0!
        Me.spdMain_Bnr.Columns.Get(19).Label = "金額"
        Me.spdMain_Bnr.Columns.Get(19).Width = 110.0!
        Me.spdMain_Bnr.Columns.Get(20).Label = "ﾘｰﾄﾞﾀｲﾑ"
        Me.spdMain_Bnr.Columns.Get(20).Width = 68.0!
        Me.spdMain_Bnr.Columns.Get(21).Label = "希望納期"
        Me.spdMain_Bnr.Columns.Get(21).Width = 87.0!
        Me.spdMain_Bnr.Columns.Get(22).Label = "回答納期"
        Me.spdMain_Bnr.Columns.Get(22).Width = 101.0!
        Me.spdMain_Bnr.Columns.Get(23).Label = "単位重量"
        Me.spdMain_Bnr.Columns.Get(23).Width = 110.0!
        Me.spdMain_Bnr.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Bnr.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Bnr.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Bnr.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Bnr.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Bnr.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Bnr.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Bnr.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Bnr.FrozenColumnCount = 8
        Me.spdMain_Bnr.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Bnr.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.RowHeader.Columns.Get(0).Width = 37.0!
        Me.spdMain_Bnr.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.spdMain_Bnr.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Bnr.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Bnr.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.Rows.Default.Height = 19.0!
        Me.spdMain_Bnr.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(155, Byte), Integer))
        Me.spdMain_Bnr.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Bnr.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spdMain_Bnr.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Bnr.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Bnr.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlItiranHead
        '
        Me.pnlItiranHead.Controls.Add(Me.Label6)
        Me.pnlItiranHead.Controls.Add(Me.Label4)
        Me.pnlItiranHead.Controls.Add(Me.txtMitNoAimai)
        Me.pnlItiranHead.Controls.Add(Me.txtHtuYmdTo)
        Me.pnlItiranHead.Controls.Add(Me.txtHtuYmdFrom)
        Me.pnlItiranHead.Controls.Add(Me.Label5)
        Me.pnlItiranHead.Controls.Add(Me.Label1)
        Me.pnlItiranHead.Controls.Add(Me.Label2)
        Me.pnlItiranHead.Controls.Add(Me.lblTokskRmTo)
        Me.pnlItiranHead.Controls.Add(Me.lblTokskRmFrom)
        Me.pnlItiranHead.Controls.Add(Me.txtTokskCdTo)
        Me.pnlItiranHead.Controls.Add(Me.txtTokskCdFrom)
        Me.pnlItiranHead.Controls.Add(Me.Label3)
        Me.pnlItiranHead.Controls.Add(Me.btnSearch)
        Me.pnlItiranHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranHead.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlItiranHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlItiranHead.Name = "pnlItiranHead"
        Me.pnlItiranHead.Size = New System.Drawing.Size(915, 74)
        Me.pnlItiranHead.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(664, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 83
        Me.Label6.Text = "を含む"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(423, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 19)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "見積No"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMitNoAimai
        '
        Me.txtMitNoAimai.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtMitNoAimai.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtMitNoAimai.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMitNoAimai.DropDown.AllowDrop = False
        Me.txtMitNoAimai.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtMitNoAimai.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtMitNoAimai.HighlightText = True
        Me.txtMitNoAimai.Location = New System.Drawing.Point(493, 35)
        Me.txtMitNoAimai.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtMitNoAimai.Name = "txtMitNoAimai"
        Me.GcShortcut1.SetShortcuts(Me.txtMitNoAimai, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtMitNoAimai}, New String() {"ShortcutClear"}))
        Me.txtMitNoAimai.Size = New System.Drawing.Size(165, 19)
        Me.txtMitNoAimai.TabIndex = 4
        '
        'txtHtuYmdTo
        '
        Me.txtHtuYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHtuYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHtuYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHtuYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHtuYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHtuYmdTo.Location = New System.Drawing.Point(211, 35)
        Me.txtHtuYmdTo.Name = "txtHtuYmdTo"
        Me.txtHtuYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHtuYmdTo.orgMaxValue = "9999/12/31"
        Me.txtHtuYmdTo.orgMinValue = "0001/01/01"
        Me.txtHtuYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHtuYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHtuYmdTo.Spin.AllowSpin = False
        Me.txtHtuYmdTo.TabIndex = 3
        Me.txtHtuYmdTo.Value = New Date(2010, 6, 30, 10, 20, 21, 0)
        '
        'txtHtuYmdFrom
        '
        Me.txtHtuYmdFrom.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHtuYmdFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHtuYmdFrom.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHtuYmdFrom.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtHtuYmdFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHtuYmdFrom.Location = New System.Drawing.Point(81, 35)
        Me.txtHtuYmdFrom.Name = "txtHtuYmdFrom"
        Me.txtHtuYmdFrom.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtHtuYmdFrom.orgMaxValue = "9999/12/31"
        Me.txtHtuYmdFrom.orgMinValue = "0001/01/01"
        Me.txtHtuYmdFrom.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtHtuYmdFrom.Size = New System.Drawing.Size(99, 19)
        Me.txtHtuYmdFrom.Spin.AllowSpin = False
        Me.txtHtuYmdFrom.TabIndex = 2
        Me.txtHtuYmdFrom.Value = New Date(2010, 6, 30, 10, 20, 22, 0)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(186, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 80
        Me.Label5.Text = "～"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(10, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 19)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "発注日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(398, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "～"
        '
        'lblTokskRmTo
        '
        Me.lblTokskRmTo.AutoSize = True
        Me.lblTokskRmTo.Location = New System.Drawing.Point(560, 13)
        Me.lblTokskRmTo.Name = "lblTokskRmTo"
        Me.lblTokskRmTo.Size = New System.Drawing.Size(175, 13)
        Me.lblTokskRmTo.TabIndex = 76
        Me.lblTokskRmTo.Text = "ＫＫＫＫＫＱＫＫＫＫＫＱ"
        '
        'lblTokskRmFrom
        '
        Me.lblTokskRmFrom.AutoSize = True
        Me.lblTokskRmFrom.Location = New System.Drawing.Point(217, 13)
        Me.lblTokskRmFrom.Name = "lblTokskRmFrom"
        Me.lblTokskRmFrom.Size = New System.Drawing.Size(175, 13)
        Me.lblTokskRmFrom.TabIndex = 76
        Me.lblTokskRmFrom.Text = "ＫＫＫＫＫＱＫＫＫＫＫＱ"
        '
        'txtTokskCdTo
        '
        Me.txtTokskCdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCdTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTokskCdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskCdTo.Format = "Aa9#"
        Me.txtTokskCdTo.HighlightText = True
        Me.txtTokskCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCdTo.Location = New System.Drawing.Point(425, 10)
        Me.txtTokskCdTo.MaxLength = 14
        Me.txtTokskCdTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskCdTo.Name = "txtTokskCdTo"
        Me.txtTokskCdTo.orgInvalidCdClear = False
        Me.txtTokskCdTo.orgLabelNm1 = Nothing
        Me.txtTokskCdTo.orgLabelNm2 = Nothing
        Me.txtTokskCdTo.orgLabelRm = Me.lblTokskRmTo
        Me.txtTokskCdTo.orgNeedKeyDownSansyo = True
        Me.txtTokskCdTo.orgNeedValidCheck = True
        Me.txtTokskCdTo.orgNeedZaikoYou = False
        Me.txtTokskCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.GcShortcut1.SetShortcuts(Me.txtTokskCdTo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Shift}, New Object() {Me.GcShortcut1, Me.GcShortcut1}, New String() {"NextControl", "PreviousControl"}))
        Me.txtTokskCdTo.Size = New System.Drawing.Size(129, 19)
        Me.txtTokskCdTo.TabIndex = 1
        '
        'txtTokskCdFrom
        '
        Me.txtTokskCdFrom.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskCdFrom.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskCdFrom.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCdFrom.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTokskCdFrom.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskCdFrom.Format = "Aa9#"
        Me.txtTokskCdFrom.HighlightText = True
        Me.txtTokskCdFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCdFrom.Location = New System.Drawing.Point(81, 10)
        Me.txtTokskCdFrom.MaxLength = 14
        Me.txtTokskCdFrom.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTokskCdFrom.Name = "txtTokskCdFrom"
        Me.txtTokskCdFrom.orgInvalidCdClear = False
        Me.txtTokskCdFrom.orgLabelNm1 = Nothing
        Me.txtTokskCdFrom.orgLabelNm2 = Nothing
        Me.txtTokskCdFrom.orgLabelRm = Me.lblTokskRmFrom
        Me.txtTokskCdFrom.orgNeedKeyDownSansyo = True
        Me.txtTokskCdFrom.orgNeedValidCheck = True
        Me.txtTokskCdFrom.orgNeedZaikoYou = False
        Me.txtTokskCdFrom.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCdFrom.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.GcShortcut1.SetShortcuts(Me.txtTokskCdFrom, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Shift}, New Object() {Me.GcShortcut1, Me.GcShortcut1}, New String() {"NextControl", "PreviousControl"}))
        Me.txtTokskCdFrom.Size = New System.Drawing.Size(129, 19)
        Me.txtTokskCdFrom.TabIndex = 0
        Me.txtTokskCdFrom.Text = "12345678901234"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(11, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 19)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "得意先"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(803, 35)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 30)
        Me.btnSearch.TabIndex = 5
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'bgWorkerKousin
        '
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(805, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'bgWorkerHyoji
        '
        '
        'lblSetumei
        '
        Me.lblSetumei.AutoSize = True
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 46
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 496)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(917, 28)
        Me.pnlSetumei.TabIndex = 49
        '
        'OrderImportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(917, 566)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_F90_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlItiran.ResumeLayout(False)
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spdMain_Bnr.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Bnr.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Bnr.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Bnr.SheetCornerStyle.Locked = False
        Me.spdMain_Bnr.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Bnr.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Bnr.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Bnr.DefaultStyle.Locked = False
        Me.spdMain_Bnr.Protect = True
        CType(Me.spdMain_Bnr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlItiranHead.ResumeLayout(False)
        Me.pnlItiranHead.PerformLayout()
        CType(Me.txtMitNoAimai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHtuYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHtuYmdFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCdFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.pnlSetumei.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlItiran As System.Windows.Forms.Panel
    Friend WithEvents ImeComp As GrapeCity.Win.Editors.GcIme
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Bnr As FarPoint.Win.Spread.SheetView
    Friend WithEvents pnlItiranHead As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtItiranNum As Ctl_GcColorNum
    Friend WithEvents txtItiranDate As Ctl_GcColorDate
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtTokskCdTo As Ctl_GcCdBox
    Friend WithEvents txtTokskCdFrom As Ctl_GcCdBox
    Friend WithEvents lblTokskRmFrom As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTokskRmTo As System.Windows.Forms.Label
    Friend WithEvents txtDummy As Ctl_GcColorText
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMitNoAimai As Ctl_GcColorText
    Friend WithEvents txtHtuYmdTo As Ctl_GcColorDate
    Friend WithEvents txtHtuYmdFrom As Ctl_GcColorDate
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboItiranCombo As Ctl_GcColorCombo
End Class
