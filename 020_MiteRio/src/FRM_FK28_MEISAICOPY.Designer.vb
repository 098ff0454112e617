Partial Class FRM_FK28_MEISAICOPY
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CurrencyCellType2 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType3 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType4 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType5 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_FK28_MEISAICOPY))
        Me.tlpFoot = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.pnl1 = New System.Windows.Forms.Panel()
        Me.DetailSpread = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.pnlSelect = New System.Windows.Forms.Panel()
        Me.lblToriskNm = New System.Windows.Forms.Label()
        Me.lblTorisk_Title = New System.Windows.Forms.Label()
        Me.pnlJoken = New System.Windows.Forms.Panel()
        Me.txtMitNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtUriNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSirNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton()
        Me.OrderNoBox = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHtuNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.LblUri_Title = New System.Windows.Forms.Label()
        Me.LblSir_Title = New System.Windows.Forms.Label()
        Me.LblJyu_Title = New System.Windows.Forms.Label()
        Me.LblHtu_Title = New System.Windows.Forms.Label()
        Me.LblMit_Title = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.SearchWorker = New System.ComponentModel.BackgroundWorker()
        Me.bgwKick = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.tlpFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        CType(Me.DetailSpread, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSelect.SuspendLayout()
        Me.pnlJoken.SuspendLayout()
        CType(Me.txtMitNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUriNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderNoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHtuNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpFoot
        '
        Me.tlpFoot.BackColor = System.Drawing.Color.Transparent
        Me.tlpFoot.ColumnCount = 3
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpFoot.Controls.Add(Me.btnCopy, 1, 0)
        Me.tlpFoot.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFoot.Location = New System.Drawing.Point(0, 529)
        Me.tlpFoot.Name = "tlpFoot"
        Me.tlpFoot.RowCount = 1
        Me.tlpFoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.Size = New System.Drawing.Size(1153, 34)
        Me.tlpFoot.TabIndex = 2
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCopy.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCopy.ForeColor = System.Drawing.Color.White
        Me.btnCopy.Location = New System.Drawing.Point(908, 3)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(117, 27)
        Me.btnCopy.TabIndex = 4
        Me.btnCopy.Text = "コピー(F5)"
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(1032, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 27)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnAll
        '
        Me.btnAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAll.ForeColor = System.Drawing.Color.White
        Me.btnAll.Location = New System.Drawing.Point(727, 6)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(117, 27)
        Me.btnAll.TabIndex = 2
        Me.btnAll.Text = "全て選択(A)"
        Me.btnAll.UseVisualStyleBackColor = False
        '
        'btnNone
        '
        Me.btnNone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNone.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnNone.ForeColor = System.Drawing.Color.White
        Me.btnNone.Location = New System.Drawing.Point(851, 6)
        Me.btnNone.Name = "btnNone"
        Me.btnNone.Size = New System.Drawing.Size(117, 27)
        Me.btnNone.TabIndex = 3
        Me.btnNone.Text = "全て解除(C)"
        Me.btnNone.UseVisualStyleBackColor = False
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.Transparent
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(1153, 22)
        Me.pnlTitle.TabIndex = 0
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(1049, 4)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 2
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.DetailSpread)
        Me.pnl1.Controls.Add(Me.pnlSelect)
        Me.pnl1.Controls.Add(Me.pnlJoken)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 22)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(1153, 507)
        Me.pnl1.TabIndex = 1
        '
        'DetailSpread
        '
        Me.DetailSpread.AccessibleDescription = "DetailSpread, Main, Row 0, Column 0, □"
        Me.DetailSpread.AllowUserZoom = False
        Me.DetailSpread.AutoClipboard = False
        Me.DetailSpread.BackColor = System.Drawing.Color.LightSkyBlue
        Me.DetailSpread.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DetailSpread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailSpread.Location = New System.Drawing.Point(0, 114)
        Me.DetailSpread.Name = "DetailSpread"
        Me.DetailSpread.RetainSelectionBlock = False
        Me.DetailSpread.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DetailSpread.SelectionBlockOptions = CType(FarPoint.Win.Spread.SelectionBlockOptions.Columns, FarPoint.Win.Spread.SelectionBlockOptions)
        Me.DetailSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.DetailSpread.Size = New System.Drawing.Size(1153, 393)
        Me.DetailSpread.TabIndex = 18
        Me.DetailSpread.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.DetailSpread.SetViewportLeftColumn(0, 0, 3)
        Me.DetailSpread.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 48
        Me.spd1_Main.RowCount = 50
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Horizontal, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 1).Value = "ＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 2).Value = "XXXXQXXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 3).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 5).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 5).Value = 999999999
        Me.spd1_Main.Cells.Get(0, 6).Value = "999,999,999"
        Me.spd1_Main.Cells.Get(0, 7).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 7).Value = 9999999999D
        Me.spd1_Main.Cells.Get(0, 8).Value = "999,999,999"
        Me.spd1_Main.Cells.Get(0, 9).ParseFormatString = "n"
        Me.spd1_Main.Cells.Get(0, 9).Value = 9999999999D
        Me.spd1_Main.Cells.Get(0, 10).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "行No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "伝区"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "型番・規格"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "金額"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "外貨単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "外貨金額"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(0).Label = "行No"
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 35.0!
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Label = "伝区"
        Me.spd1_Main.Columns.Get(1).Locked = True
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 55.0!
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(2).Label = "商品コード"
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 106.0!
        Me.spd1_Main.Columns.Get(3).CellType = TextCellType3
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(3).Label = "品名"
        Me.spd1_Main.Columns.Get(3).Locked = True
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 150.0!
        Me.spd1_Main.Columns.Get(4).CellType = TextCellType4
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(4).Label = "型番・規格"
        Me.spd1_Main.Columns.Get(4).Locked = True
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 150.0!
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(5).Label = "数量"
        Me.spd1_Main.Columns.Get(5).Locked = True
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 90.0!
        CurrencyCellType2.DecimalPlaces = 2
        CurrencyCellType2.NegativeRed = True
        CurrencyCellType2.ShowCurrencySymbol = False
        CurrencyCellType2.ShowSeparator = True
        Me.spd1_Main.Columns.Get(6).CellType = CurrencyCellType2
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(6).Label = "単価"
        Me.spd1_Main.Columns.Get(6).Locked = True
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(6).Width = 100.0!
        CurrencyCellType3.DecimalPlaces = 0
        CurrencyCellType3.MaximumValue = 9999999999D
        CurrencyCellType3.MinimumValue = -9999999999D
        CurrencyCellType3.NegativeRed = True
        CurrencyCellType3.ShowCurrencySymbol = False
        CurrencyCellType3.ShowSeparator = True
        Me.spd1_Main.Columns.Get(7).CellType = CurrencyCellType3
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(7).Label = "金額"
        Me.spd1_Main.Columns.Get(7).Locked = True
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Width = 100.0!
        CurrencyCellType4.DecimalPlaces = 2
        CurrencyCellType4.NegativeRed = True
        CurrencyCellType4.ShowCurrencySymbol = False
        CurrencyCellType4.ShowSeparator = True
        Me.spd1_Main.Columns.Get(8).CellType = CurrencyCellType4
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(8).Label = "外貨単価"
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 100.0!
        CurrencyCellType5.DecimalPlaces = 0
        CurrencyCellType5.MaximumValue = 9999999999D
        CurrencyCellType5.MinimumValue = -9999999999D
        CurrencyCellType5.NegativeRed = True
        CurrencyCellType5.ShowCurrencySymbol = False
        CurrencyCellType5.ShowSeparator = True
        Me.spd1_Main.Columns.Get(9).CellType = CurrencyCellType5
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(9).Label = "外貨金額"
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 100.0!
        Me.spd1_Main.Columns.Get(10).CellType = TextCellType2
        Me.spd1_Main.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(10).Label = "備考"
        Me.spd1_Main.Columns.Get(10).Locked = True
        Me.spd1_Main.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(10).Width = 150.0!
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.FrozenColumnCount = 3
        Me.spd1_Main.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Cells.Get(2, 0).Value = "3"
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spd1_Main.RowHeader.Rows.Default.Resizable = False
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spd1_Main.RowHeader.Visible = False
        Me.spd1_Main.Rows.Default.Height = 21.0!
        Me.spd1_Main.Rows.Default.Resizable = False
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlSelect
        '
        Me.pnlSelect.Controls.Add(Me.lblToriskNm)
        Me.pnlSelect.Controls.Add(Me.lblTorisk_Title)
        Me.pnlSelect.Controls.Add(Me.btnAll)
        Me.pnlSelect.Controls.Add(Me.btnNone)
        Me.pnlSelect.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelect.Location = New System.Drawing.Point(0, 73)
        Me.pnlSelect.Name = "pnlSelect"
        Me.pnlSelect.Size = New System.Drawing.Size(1153, 41)
        Me.pnlSelect.TabIndex = 3
        '
        'lblToriskNm
        '
        Me.lblToriskNm.BackColor = System.Drawing.Color.Transparent
        Me.lblToriskNm.ForeColor = System.Drawing.Color.Black
        Me.lblToriskNm.Location = New System.Drawing.Point(89, 18)
        Me.lblToriskNm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblToriskNm.Name = "lblToriskNm"
        Me.lblToriskNm.Size = New System.Drawing.Size(295, 19)
        Me.lblToriskNm.TabIndex = 11
        Me.lblToriskNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblToriskNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTorisk_Title
        '
        Me.lblTorisk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTorisk_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTorisk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTorisk_Title.Location = New System.Drawing.Point(9, 18)
        Me.lblTorisk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTorisk_Title.Name = "lblTorisk_Title"
        Me.lblTorisk_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblTorisk_Title.TabIndex = 10
        Me.lblTorisk_Title.Text = "得意先"
        Me.lblTorisk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlJoken
        '
        Me.pnlJoken.Controls.Add(Me.txtMitNo)
        Me.pnlJoken.Controls.Add(Me.txtUriNo)
        Me.pnlJoken.Controls.Add(Me.txtSirNo)
        Me.pnlJoken.Controls.Add(Me.OrderNoBox)
        Me.pnlJoken.Controls.Add(Me.txtHtuNo)
        Me.pnlJoken.Controls.Add(Me.LblUri_Title)
        Me.pnlJoken.Controls.Add(Me.LblSir_Title)
        Me.pnlJoken.Controls.Add(Me.LblJyu_Title)
        Me.pnlJoken.Controls.Add(Me.LblHtu_Title)
        Me.pnlJoken.Controls.Add(Me.LblMit_Title)
        Me.pnlJoken.Controls.Add(Me.btnSearch)
        Me.pnlJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken.Location = New System.Drawing.Point(0, 0)
        Me.pnlJoken.Name = "pnlJoken"
        Me.pnlJoken.Size = New System.Drawing.Size(1153, 73)
        Me.pnlJoken.TabIndex = 2
        '
        'txtMitNo
        '
        Me.txtMitNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtMitNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtMitNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtMitNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtMitNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtMitNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtMitNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtMitNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtMitNo.Format = "Aa9"
        Me.txtMitNo.HighlightText = True
        Me.txtMitNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMitNo.Location = New System.Drawing.Point(89, 4)
        Me.txtMitNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtMitNo.MaxLength = 9
        Me.txtMitNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtMitNo.Name = "txtMitNo"
        Me.txtMitNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtMitNo.Size = New System.Drawing.Size(99, 19)
        Me.txtMitNo.TabIndex = 0
        Me.txtMitNo.Text = "999999999"
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'txtUriNo
        '
        Me.txtUriNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtUriNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtUriNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Full
        Me.txtUriNo.BackColor = System.Drawing.Color.White
        Me.txtUriNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUriNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtUriNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtUriNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriNo.ForeColor = System.Drawing.Color.Black
        Me.txtUriNo.Format = "9"
        Me.txtUriNo.HighlightText = True
        Me.txtUriNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriNo.Location = New System.Drawing.Point(89, 46)
        Me.txtUriNo.MaxLength = 9
        Me.txtUriNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtUriNo.Name = "txtUriNo"
        Me.txtUriNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtUriNo.Size = New System.Drawing.Size(99, 19)
        Me.txtUriNo.TabIndex = 2
        Me.txtUriNo.Text = "123456789"
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'txtSirNo
        '
        Me.txtSirNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtSirNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtSirNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Full
        Me.txtSirNo.BackColor = System.Drawing.Color.White
        Me.txtSirNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSirNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtSirNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirNo.ForeColor = System.Drawing.Color.Black
        Me.txtSirNo.Format = "9"
        Me.txtSirNo.HighlightText = True
        Me.txtSirNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirNo.Location = New System.Drawing.Point(285, 25)
        Me.txtSirNo.MaxLength = 9
        Me.txtSirNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtSirNo.Name = "txtSirNo"
        Me.txtSirNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtSirNo.Size = New System.Drawing.Size(99, 19)
        Me.txtSirNo.TabIndex = 4
        Me.txtSirNo.Text = "123456789"
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'OrderNoBox
        '
        Me.OrderNoBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.OrderNoBox.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.OrderNoBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Full
        Me.OrderNoBox.BackColor = System.Drawing.Color.White
        Me.OrderNoBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.OrderNoBox.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.OrderNoBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.OrderNoBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.OrderNoBox.ForeColor = System.Drawing.Color.Black
        Me.OrderNoBox.Format = "Aa9"
        Me.OrderNoBox.HighlightText = True
        Me.OrderNoBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.OrderNoBox.Location = New System.Drawing.Point(89, 25)
        Me.OrderNoBox.MaxLength = 9
        Me.OrderNoBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.OrderNoBox.Name = "OrderNoBox"
        Me.OrderNoBox.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.OrderNoBox.Size = New System.Drawing.Size(99, 19)
        Me.OrderNoBox.TabIndex = 1
        Me.OrderNoBox.Text = "123456789"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'txtHtuNo
        '
        Me.txtHtuNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHtuNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtHtuNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Full
        Me.txtHtuNo.BackColor = System.Drawing.Color.White
        Me.txtHtuNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHtuNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHtuNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Char
        Me.txtHtuNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHtuNo.ForeColor = System.Drawing.Color.Black
        Me.txtHtuNo.Format = "Aa9"
        Me.txtHtuNo.HighlightText = True
        Me.txtHtuNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHtuNo.Location = New System.Drawing.Point(285, 4)
        Me.txtHtuNo.MaxLength = 9
        Me.txtHtuNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHtuNo.Name = "txtHtuNo"
        Me.txtHtuNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtHtuNo.Size = New System.Drawing.Size(99, 19)
        Me.txtHtuNo.TabIndex = 3
        Me.txtHtuNo.Text = "123456789"
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'LblUri_Title
        '
        Me.LblUri_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.LblUri_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblUri_Title.ForeColor = System.Drawing.Color.Black
        Me.LblUri_Title.Location = New System.Drawing.Point(9, 46)
        Me.LblUri_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.LblUri_Title.Name = "LblUri_Title"
        Me.LblUri_Title.Size = New System.Drawing.Size(80, 19)
        Me.LblUri_Title.TabIndex = 10
        Me.LblUri_Title.Text = "売上伝票No"
        Me.LblUri_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSir_Title
        '
        Me.LblSir_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.LblSir_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblSir_Title.ForeColor = System.Drawing.Color.Black
        Me.LblSir_Title.Location = New System.Drawing.Point(205, 25)
        Me.LblSir_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.LblSir_Title.Name = "LblSir_Title"
        Me.LblSir_Title.Size = New System.Drawing.Size(80, 19)
        Me.LblSir_Title.TabIndex = 10
        Me.LblSir_Title.Text = "仕入伝票No"
        Me.LblSir_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblJyu_Title
        '
        Me.LblJyu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.LblJyu_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblJyu_Title.ForeColor = System.Drawing.Color.Black
        Me.LblJyu_Title.Location = New System.Drawing.Point(9, 25)
        Me.LblJyu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.LblJyu_Title.Name = "LblJyu_Title"
        Me.LblJyu_Title.Size = New System.Drawing.Size(80, 19)
        Me.LblJyu_Title.TabIndex = 10
        Me.LblJyu_Title.Text = "受注No"
        Me.LblJyu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblHtu_Title
        '
        Me.LblHtu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.LblHtu_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblHtu_Title.ForeColor = System.Drawing.Color.Black
        Me.LblHtu_Title.Location = New System.Drawing.Point(205, 4)
        Me.LblHtu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.LblHtu_Title.Name = "LblHtu_Title"
        Me.LblHtu_Title.Size = New System.Drawing.Size(80, 19)
        Me.LblHtu_Title.TabIndex = 10
        Me.LblHtu_Title.Text = "発注No"
        Me.LblHtu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblMit_Title
        '
        Me.LblMit_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.LblMit_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblMit_Title.ForeColor = System.Drawing.Color.Black
        Me.LblMit_Title.Location = New System.Drawing.Point(9, 4)
        Me.LblMit_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.LblMit_Title.Name = "LblMit_Title"
        Me.LblMit_Title.Size = New System.Drawing.Size(80, 19)
        Me.LblMit_Title.TabIndex = 10
        Me.LblMit_Title.Text = "見積No"
        Me.LblMit_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(547, 40)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 5
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'SearchWorker
        '
        '
        'bgwKick
        '
        '
        'FRM_FK28_MEISAICOPY
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1153, 563)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.tlpFoot)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 490)
        Me.Name = "FRM_FK28_MEISAICOPY"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = C_GAMEN_NAME
        Me.tlpFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        CType(Me.DetailSpread, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSelect.ResumeLayout(False)
        Me.pnlJoken.ResumeLayout(False)
        CType(Me.txtMitNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUriNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrderNoBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHtuNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
