<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_MR52_001
    Inherits MiteRio.FRM_COM01_001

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
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim NamedStyle2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(C_STYLENAME_TEXT)
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType14 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType15 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType16 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType17 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType18 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType19 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType20 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType21 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType22 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType23 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType24 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType25 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType26 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType27 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType28 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType29 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType30 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType31 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType32 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType33 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType34 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType35 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType36 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType37 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType38 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType39 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType40 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType41 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType42 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType43 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType44 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType45 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType46 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType47 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType48 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType49 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType50 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType51 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType52 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType53 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType54 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType55 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType56 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType57 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType58 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType59 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_MR52_001))
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.btnAfter = New System.Windows.Forms.Button()
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblInpman = New System.Windows.Forms.Label()
        Me.lblCounter = New System.Windows.Forms.Label()
        Me.txtUpdTime = New System.Windows.Forms.Label()
        Me.lblLogFl = New System.Windows.Forms.Label()
        Me.ImeComp = New GrapeCity.Win.Editors.GcIme()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHd.SuspendLayout()
        CType(Me.txtCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.TabIndex = 2
        '
        'btnF5
        '
        Me.btnF5.Text = ""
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
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "商品履歴照会"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.spd1)
        Me.pnl1.Controls.Add(Me.pnlHd)
        Me.pnl1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.pnl1.Location = New System.Drawing.Point(17, 55)
        Me.pnl1.Size = New System.Drawing.Size(762, 435)
        Me.pnl1.TabIndex = 0
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Sheet1, Row 0, Column 0"
        Me.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spd1.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(0, 78)
        Me.spd1.Name = "spd1"
        NamedStyle1.BackColor = System.Drawing.Color.Empty
        NamedStyle1.CellType = CheckBoxCellType1
        NamedStyle1.ForeColor = System.Drawing.Color.Empty
        NamedStyle1.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle1.Locked = False
        NamedStyle1.Renderer = CheckBoxCellType1
        NamedStyle2.BackColor = System.Drawing.Color.Empty
        NamedStyle2.CellType = TextCellType1
        NamedStyle2.ForeColor = System.Drawing.Color.Empty
        NamedStyle2.Locked = True
        NamedStyle2.Renderer = TextCellType1
        NamedStyle2.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle1, NamedStyle2})
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Sheet1})
        Me.spd1.Size = New System.Drawing.Size(760, 355)
        Me.spd1.TabIndex = 0
        Me.spd1.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spd1.SetViewportLeftColumn(0, 0, 2)
        Me.spd1.SetViewportTopRow(0, 0, 45)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Sheet1
        '
        Me.spd1_Sheet1.Reset()
        Me.spd1_Sheet1.SheetName = "Sheet1"
        'Formulas and custom names must be loaded with R1C1 reference style
        Me.spd1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Sheet1.ColumnCount = 5
        Me.spd1_Sheet1.RowCount = 82
        Me.spd1_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.DarkGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Sheet1.Cells.Get(0, 0).Value = "KAISYA_CD"
        Me.spd1_Sheet1.Cells.Get(0, 1).Value = "会社コード"
        Me.spd1_Sheet1.Cells.Get(1, 0).Value = "HIN_CD"
        Me.spd1_Sheet1.Cells.Get(1, 1).Value = "商品ｺｰﾄﾞ"
        Me.spd1_Sheet1.Cells.Get(2, 0).Value = "HIN_KM"
        Me.spd1_Sheet1.Cells.Get(2, 1).Value = "商品カナ名"
        Me.spd1_Sheet1.Cells.Get(3, 0).Value = "HIN_NM"
        Me.spd1_Sheet1.Cells.Get(3, 1).Value = "品名"
        Me.spd1_Sheet1.Cells.Get(4, 0).Value = "HIN_NM2"
        Me.spd1_Sheet1.Cells.Get(4, 1).Value = "品名2"
        Me.spd1_Sheet1.Cells.Get(5, 0).Value = "HIN_RM"
        Me.spd1_Sheet1.Cells.Get(5, 1).Value = "商品略名"
        Me.spd1_Sheet1.Cells.Get(6, 0).Value = "MEKAHIN"
        Me.spd1_Sheet1.Cells.Get(6, 1).Value = "メーカ品番"
        Me.spd1_Sheet1.Cells.Get(7, 0).Value = "JIGYOU_CD"
        Me.spd1_Sheet1.Cells.Get(7, 1).Value = "事業所コード"
        Me.spd1_Sheet1.Cells.Get(8, 0).Value = "JAN_CD"
        Me.spd1_Sheet1.Cells.Get(8, 1).Value = "JANコード"
        Me.spd1_Sheet1.Cells.Get(9, 0).Value = "SOUKO_CD"
        Me.spd1_Sheet1.Cells.Get(9, 1).Value = "倉庫コード"
        Me.spd1_Sheet1.Cells.Get(10, 0).Value = "HIN_BNR_CD1"
        Me.spd1_Sheet1.Cells.Get(10, 1).Value = "商品分類ｺｰﾄﾞ1"
        Me.spd1_Sheet1.Cells.Get(11, 0).Value = "HIN_BNR_CD2"
        Me.spd1_Sheet1.Cells.Get(11, 1).Value = "商品分類ｺｰﾄﾞ2"
        Me.spd1_Sheet1.Cells.Get(12, 0).Value = "HIN_BNR_CD3"
        Me.spd1_Sheet1.Cells.Get(12, 1).Value = "商品分類ｺｰﾄﾞ3"
        Me.spd1_Sheet1.Cells.Get(13, 0).Value = "HIN_BNR_CD4"
        Me.spd1_Sheet1.Cells.Get(13, 1).Value = "商品分類ｺｰﾄﾞ4"
        Me.spd1_Sheet1.Cells.Get(14, 0).Value = "HIN_BNR_CD5"
        Me.spd1_Sheet1.Cells.Get(14, 1).Value = "商品分類ｺｰﾄﾞ5"
        Me.spd1_Sheet1.Cells.Get(15, 0).Value = "HIN_BNR_CD6"
        Me.spd1_Sheet1.Cells.Get(15, 1).Value = "商品分類ｺｰﾄﾞ6"
        Me.spd1_Sheet1.Cells.Get(16, 0).Value = "TUKA_CD"
        Me.spd1_Sheet1.Cells.Get(16, 1).Value = "通貨コード"
        Me.spd1_Sheet1.Cells.Get(17, 0).Value = "SYOKEIHI_FL"
        Me.spd1_Sheet1.Cells.Get(17, 1).Value = "諸経費区分"
        Me.spd1_Sheet1.Cells.Get(18, 0).Value = "BUGYO_KARI_KMK"
        Me.spd1_Sheet1.Cells.Get(18, 1).Value = "奉行_借方科目"
        Me.spd1_Sheet1.Cells.Get(19, 0).Value = "BUGYO_KARI_HJO_FL"
        Me.spd1_Sheet1.Cells.Get(19, 1).Value = "奉行_借方補助使用ﾌﾗｸﾞ"
        Me.spd1_Sheet1.Cells.Get(20, 0).Value = "BUGYO_KARI_HJO"
        Me.spd1_Sheet1.Cells.Get(20, 1).Value = "奉行_借方補助"
        Me.spd1_Sheet1.Cells.Get(21, 0).Value = "YAYOI_KARI_KMK"
        Me.spd1_Sheet1.Cells.Get(21, 1).Value = "弥生_借方科目"
        Me.spd1_Sheet1.Cells.Get(22, 0).Value = "YAYOI_KARI_HJO_FL"
        Me.spd1_Sheet1.Cells.Get(22, 1).Value = "弥生_借方補助使用ﾌﾗｸﾞ"
        Me.spd1_Sheet1.Cells.Get(23, 0).Value = "YAYOI_KARI_HJO"
        Me.spd1_Sheet1.Cells.Get(23, 1).Value = "弥生_借方補助"
        Me.spd1_Sheet1.Cells.Get(24, 0).Value = "DAIJIN_KARI_KMK"
        Me.spd1_Sheet1.Cells.Get(24, 1).Value = "大臣_借方科目"
        Me.spd1_Sheet1.Cells.Get(25, 0).Value = "DAIJIN_KARI_HJO_FL"
        Me.spd1_Sheet1.Cells.Get(25, 1).Value = "大臣_借方補助使用ﾌﾗｸﾞ"
        Me.spd1_Sheet1.Cells.Get(26, 0).Value = "DAIJIN_KARI_HJO"
        Me.spd1_Sheet1.Cells.Get(26, 1).Value = "大臣_借方補助"
        Me.spd1_Sheet1.Cells.Get(27, 0).Value = "ZAIKO_YOUHI"
        Me.spd1_Sheet1.Cells.Get(27, 1).Value = "在庫管理要否"
        Me.spd1_Sheet1.Cells.Get(27, 4).Value = "0:不要 1:必要"
        Me.spd1_Sheet1.Cells.Get(28, 0).Value = "KAKERITU_YOUHI"
        Me.spd1_Sheet1.Cells.Get(28, 1).Value = "掛率使用要否"
        Me.spd1_Sheet1.Cells.Get(28, 4).Value = "0:不要 1:必要"
        Me.spd1_Sheet1.Cells.Get(29, 0).Value = "HIN_SYU_CD_HTU"
        Me.spd1_Sheet1.Cells.Get(29, 1).Value = "商品種別(1:発注)"
        Me.spd1_Sheet1.Cells.Get(30, 0).Value = "HIN_SYU_CD_SIR"
        Me.spd1_Sheet1.Cells.Get(30, 1).Value = "　　〃　(2:仕入)"
        Me.spd1_Sheet1.Cells.Get(30, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(30, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(31, 0).Value = "HIN_SYU_CD_JYU"
        Me.spd1_Sheet1.Cells.Get(31, 1).Value = "　　〃　(4:受注)"
        Me.spd1_Sheet1.Cells.Get(32, 0).Value = "HIN_SYU_CD_URI"
        Me.spd1_Sheet1.Cells.Get(32, 1).Value = "　　〃　(5:売上)"
        Me.spd1_Sheet1.Cells.Get(33, 0).Value = "HIN_SYU_CD_NSK"
        Me.spd1_Sheet1.Cells.Get(33, 1).Value = "　　〃　(7:入出庫)"
        Me.spd1_Sheet1.Cells.Get(34, 0).Value = "HIN_SYU_CD_AZK"
        Me.spd1_Sheet1.Cells.Get(34, 1).Value = "　　〃　(A:預け預り)"
        Me.spd1_Sheet1.Cells.Get(35, 0).Value = "HIN_SYU_CD_PRD"
        Me.spd1_Sheet1.Cells.Get(35, 1).Value = "　　〃　(A:生産)"
        Me.spd1_Sheet1.Cells.Get(36, 0).Value = "KOUSEI_FL"
        Me.spd1_Sheet1.Cells.Get(36, 1).Value = "構成品フラグ"
        Me.spd1_Sheet1.Cells.Get(36, 4).Value = "0:関係なし  1:構成品  2:セット品"
        Me.spd1_Sheet1.Cells.Get(37, 0).Value = "HIN_KBN1"
        Me.spd1_Sheet1.Cells.Get(37, 1).Value = "商品区分１"
        Me.spd1_Sheet1.Cells.Get(38, 0).Value = "HIN_KBN2"
        Me.spd1_Sheet1.Cells.Get(38, 1).Value = "商品区分２"
        Me.spd1_Sheet1.Cells.Get(39, 0).Value = "HIN_KBN3"
        Me.spd1_Sheet1.Cells.Get(39, 1).Value = "商品区分３"
        Me.spd1_Sheet1.Cells.Get(40, 0).Value = "HIN_KBN4"
        Me.spd1_Sheet1.Cells.Get(40, 1).Value = "商品区分４"
        Me.spd1_Sheet1.Cells.Get(41, 0).Value = "HIN_KBN5"
        Me.spd1_Sheet1.Cells.Get(41, 1).Value = "商品区分５"
        Me.spd1_Sheet1.Cells.Get(41, 2).CellType = TextCellType2
        Me.spd1_Sheet1.Cells.Get(41, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(41, 3).CellType = TextCellType3
        Me.spd1_Sheet1.Cells.Get(41, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(42, 0).Value = "KAZEI_URICD"
        Me.spd1_Sheet1.Cells.Get(42, 1).Value = "課税区分売上ｺｰﾄﾞ"
        Me.spd1_Sheet1.Cells.Get(42, 2).CellType = TextCellType4
        Me.spd1_Sheet1.Cells.Get(42, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(42, 3).CellType = TextCellType5
        Me.spd1_Sheet1.Cells.Get(42, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(43, 0).Value = "KAZEI_SIRCD"
        Me.spd1_Sheet1.Cells.Get(43, 1).Value = "課税区分仕入ｺｰﾄﾞ"
        Me.spd1_Sheet1.Cells.Get(43, 2).CellType = TextCellType6
        Me.spd1_Sheet1.Cells.Get(43, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(43, 3).CellType = TextCellType7
        Me.spd1_Sheet1.Cells.Get(43, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(44, 0).Value = "TANA_HOU"
        Me.spd1_Sheet1.Cells.Get(44, 1).Value = "棚卸評価法"
        Me.spd1_Sheet1.Cells.Get(44, 2).CellType = TextCellType8
        Me.spd1_Sheet1.Cells.Get(44, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(44, 3).CellType = TextCellType9
        Me.spd1_Sheet1.Cells.Get(44, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(44, 4).Value = "0:標準原価、1:最終仕入、12:倉庫別移動平均"
        Me.spd1_Sheet1.Cells.Get(45, 0).Value = "GENKA_HOU"
        Me.spd1_Sheet1.Cells.Get(45, 1).Value = "売上原価計算法"
        Me.spd1_Sheet1.Cells.Get(45, 2).CellType = TextCellType10
        Me.spd1_Sheet1.Cells.Get(45, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(45, 3).CellType = TextCellType11
        Me.spd1_Sheet1.Cells.Get(45, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(45, 4).Value = "0:標準原価、1:最終仕入、12:倉庫別移動平均"
        Me.spd1_Sheet1.Cells.Get(46, 0).Value = "YOTEI_SUR_YOUHI"
        Me.spd1_Sheet1.Cells.Get(46, 1).Value = "予定数量管理要否"
        Me.spd1_Sheet1.Cells.Get(46, 2).CellType = TextCellType12
        Me.spd1_Sheet1.Cells.Get(46, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(46, 3).CellType = TextCellType13
        Me.spd1_Sheet1.Cells.Get(46, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(46, 4).Value = "0:不要 1:必要"
        Me.spd1_Sheet1.Cells.Get(47, 0).Value = "YOTEI_SUR"
        Me.spd1_Sheet1.Cells.Get(47, 1).Value = "償却予定数量"
        Me.spd1_Sheet1.Cells.Get(47, 2).CellType = TextCellType14
        Me.spd1_Sheet1.Cells.Get(47, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(47, 3).CellType = TextCellType15
        Me.spd1_Sheet1.Cells.Get(47, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(48, 0).Value = "HGEN_TNK_NUKI"
        Me.spd1_Sheet1.Cells.Get(48, 1).Value = "標準原価単価(税抜)"
        Me.spd1_Sheet1.Cells.Get(48, 2).CellType = TextCellType16
        Me.spd1_Sheet1.Cells.Get(48, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(48, 3).CellType = TextCellType17
        Me.spd1_Sheet1.Cells.Get(48, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(49, 0).Value = "HGEN_TNK_KOMI"
        Me.spd1_Sheet1.Cells.Get(49, 1).Value = "　　〃　　　(税込)"
        Me.spd1_Sheet1.Cells.Get(49, 2).CellType = TextCellType18
        Me.spd1_Sheet1.Cells.Get(49, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(49, 3).CellType = TextCellType19
        Me.spd1_Sheet1.Cells.Get(49, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(50, 0).Value = "HGEN_CASE_TNK_NUKI"
        Me.spd1_Sheet1.Cells.Get(50, 1).Value = "標準原価ｹｰｽ単価(税抜)"
        Me.spd1_Sheet1.Cells.Get(50, 2).CellType = TextCellType20
        Me.spd1_Sheet1.Cells.Get(50, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(50, 3).CellType = TextCellType21
        Me.spd1_Sheet1.Cells.Get(50, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(51, 0).Value = "HGEN_CASE_TNK_KOMI"
        Me.spd1_Sheet1.Cells.Get(51, 1).Value = "　　　〃 　　　(税込)"
        Me.spd1_Sheet1.Cells.Get(51, 2).CellType = TextCellType22
        Me.spd1_Sheet1.Cells.Get(51, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(51, 3).CellType = TextCellType23
        Me.spd1_Sheet1.Cells.Get(51, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(52, 0).Value = "HSIR_TNK_NUKI"
        Me.spd1_Sheet1.Cells.Get(52, 1).Value = "標準仕入単価(税抜)"
        Me.spd1_Sheet1.Cells.Get(52, 2).CellType = TextCellType24
        Me.spd1_Sheet1.Cells.Get(52, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(52, 3).CellType = TextCellType25
        Me.spd1_Sheet1.Cells.Get(52, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(53, 0).Value = "HSIR_TNK_KOMI"
        Me.spd1_Sheet1.Cells.Get(53, 1).Value = "　　〃　　　(税込)"
        Me.spd1_Sheet1.Cells.Get(53, 2).CellType = TextCellType26
        Me.spd1_Sheet1.Cells.Get(53, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(53, 3).CellType = TextCellType27
        Me.spd1_Sheet1.Cells.Get(53, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(54, 0).Value = "HSIR_CASE_TNK_NUKI"
        Me.spd1_Sheet1.Cells.Get(54, 1).Value = "標準仕入ｹｰｽ単価(税抜)"
        Me.spd1_Sheet1.Cells.Get(54, 2).CellType = TextCellType28
        Me.spd1_Sheet1.Cells.Get(54, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(54, 3).CellType = TextCellType29
        Me.spd1_Sheet1.Cells.Get(54, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(55, 0).Value = "HSIR_CASE_TNK_KOMI"
        Me.spd1_Sheet1.Cells.Get(55, 1).Value = "　　　〃 　　　(税込)"
        Me.spd1_Sheet1.Cells.Get(55, 2).CellType = TextCellType30
        Me.spd1_Sheet1.Cells.Get(55, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(55, 3).CellType = TextCellType31
        Me.spd1_Sheet1.Cells.Get(55, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(56, 0).Value = "HURI_TNK_NUKI"
        Me.spd1_Sheet1.Cells.Get(56, 1).Value = "標準売上単価(税抜)"
        Me.spd1_Sheet1.Cells.Get(56, 2).CellType = TextCellType32
        Me.spd1_Sheet1.Cells.Get(56, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(56, 3).CellType = TextCellType33
        Me.spd1_Sheet1.Cells.Get(56, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(57, 0).Value = "HURI_TNK_KOMI"
        Me.spd1_Sheet1.Cells.Get(57, 1).Value = "　　〃　　　(税込)"
        Me.spd1_Sheet1.Cells.Get(57, 2).CellType = TextCellType34
        Me.spd1_Sheet1.Cells.Get(57, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(57, 3).CellType = TextCellType35
        Me.spd1_Sheet1.Cells.Get(57, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(58, 0).Value = "HURI_CASE_TNK_NUKI"
        Me.spd1_Sheet1.Cells.Get(58, 1).Value = "標準売上ｹｰｽ単価(税抜)"
        Me.spd1_Sheet1.Cells.Get(58, 2).CellType = TextCellType36
        Me.spd1_Sheet1.Cells.Get(58, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(58, 3).CellType = TextCellType37
        Me.spd1_Sheet1.Cells.Get(58, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(59, 0).Value = "HURI_CASE_TNK_KOMI"
        Me.spd1_Sheet1.Cells.Get(59, 1).Value = "　　　〃 　　　(税込)"
        Me.spd1_Sheet1.Cells.Get(59, 2).CellType = TextCellType38
        Me.spd1_Sheet1.Cells.Get(59, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(59, 3).CellType = TextCellType39
        Me.spd1_Sheet1.Cells.Get(59, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(60, 0).Value = "URI_TNK1_NUKI"
        Me.spd1_Sheet1.Cells.Get(60, 1).Value = "売上単価１(税抜)"
        Me.spd1_Sheet1.Cells.Get(60, 2).CellType = TextCellType40
        Me.spd1_Sheet1.Cells.Get(60, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(60, 3).CellType = TextCellType41
        Me.spd1_Sheet1.Cells.Get(60, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(61, 0).Value = "URI_TNK1_KOMI"
        Me.spd1_Sheet1.Cells.Get(61, 1).Value = "　　〃　　(税込)"
        Me.spd1_Sheet1.Cells.Get(61, 2).CellType = TextCellType42
        Me.spd1_Sheet1.Cells.Get(61, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(61, 3).CellType = TextCellType43
        Me.spd1_Sheet1.Cells.Get(61, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(62, 0).Value = "URI_TNK2_NUKI"
        Me.spd1_Sheet1.Cells.Get(62, 1).Value = "売上単価２(税抜)"
        Me.spd1_Sheet1.Cells.Get(62, 2).CellType = TextCellType44
        Me.spd1_Sheet1.Cells.Get(62, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(62, 3).CellType = TextCellType45
        Me.spd1_Sheet1.Cells.Get(62, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(63, 0).Value = "URI_TNK2_KOMI"
        Me.spd1_Sheet1.Cells.Get(63, 1).Value = "　　〃　　(税込)"
        Me.spd1_Sheet1.Cells.Get(63, 2).CellType = TextCellType46
        Me.spd1_Sheet1.Cells.Get(63, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(63, 3).CellType = TextCellType47
        Me.spd1_Sheet1.Cells.Get(63, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(64, 0).Value = "URI_TNK3_NUKI"
        Me.spd1_Sheet1.Cells.Get(64, 1).Value = "売上単価３(税抜)"
        Me.spd1_Sheet1.Cells.Get(64, 2).CellType = TextCellType48
        Me.spd1_Sheet1.Cells.Get(64, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(64, 3).CellType = TextCellType49
        Me.spd1_Sheet1.Cells.Get(64, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(65, 0).Value = "URI_TNK3_KOMI"
        Me.spd1_Sheet1.Cells.Get(65, 1).Value = "　　〃　　(税込)"
        Me.spd1_Sheet1.Cells.Get(65, 2).CellType = TextCellType50
        Me.spd1_Sheet1.Cells.Get(65, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(65, 3).CellType = TextCellType51
        Me.spd1_Sheet1.Cells.Get(65, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(66, 0).Value = "URI_TNK4_NUKI"
        Me.spd1_Sheet1.Cells.Get(66, 1).Value = "売上単価４(税抜)"
        Me.spd1_Sheet1.Cells.Get(66, 2).CellType = TextCellType52
        Me.spd1_Sheet1.Cells.Get(66, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(66, 3).CellType = TextCellType53
        Me.spd1_Sheet1.Cells.Get(66, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(67, 0).Value = "URI_TNK4_KOMI"
        Me.spd1_Sheet1.Cells.Get(67, 1).Value = "　　〃　　(税込)"
        Me.spd1_Sheet1.Cells.Get(67, 2).CellType = TextCellType54
        Me.spd1_Sheet1.Cells.Get(67, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(67, 3).CellType = TextCellType55
        Me.spd1_Sheet1.Cells.Get(67, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(68, 0).Value = "TANI_NM"
        Me.spd1_Sheet1.Cells.Get(68, 1).Value = "単位"
        Me.spd1_Sheet1.Cells.Get(69, 0).Value = "TOKSK_CD"
        Me.spd1_Sheet1.Cells.Get(69, 1).Value = "得意先ｺｰﾄﾞ"
        Me.spd1_Sheet1.Cells.Get(70, 0).Value = "SIRSK_CD"
        Me.spd1_Sheet1.Cells.Get(70, 1).Value = "仕入先ｺｰﾄﾞ"
        Me.spd1_Sheet1.Cells.Get(71, 0).Value = "HATU_LOTTO"
        Me.spd1_Sheet1.Cells.Get(71, 1).Value = "発注ロット"
        Me.spd1_Sheet1.Cells.Get(71, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(71, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(72, 0).Value = "LEAD_TIME"
        Me.spd1_Sheet1.Cells.Get(72, 1).Value = "リードタイム"
        Me.spd1_Sheet1.Cells.Get(72, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(72, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(73, 0).Value = "TANKA_FL"
        Me.spd1_Sheet1.Cells.Get(73, 1).Value = "単価区分"
        Me.spd1_Sheet1.Cells.Get(73, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(73, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Cells.Get(73, 4).Value = "0:数量 1:ケース"
        Me.spd1_Sheet1.Cells.Get(74, 0).Value = "HIRI_SUR"
        Me.spd1_Sheet1.Cells.Get(74, 1).Value = "標準入数"
        Me.spd1_Sheet1.Cells.Get(74, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(74, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(75, 0).Value = "TANI_JUR"
        Me.spd1_Sheet1.Cells.Get(75, 1).Value = "単位重量"
        Me.spd1_Sheet1.Cells.Get(75, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(75, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(76, 0).Value = "JUR_TANI_NM"
        Me.spd1_Sheet1.Cells.Get(76, 1).Value = "重量単位"
        Me.spd1_Sheet1.Cells.Get(76, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(76, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(77, 0).Value = "KNG_HSU_FL"
        Me.spd1_Sheet1.Cells.Get(77, 1).Value = "金額端数区分"
        Me.spd1_Sheet1.Cells.Get(77, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(77, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Sheet1.Cells.Get(77, 4).Value = "0:切捨 1:切上 2:四捨五入"
        Me.spd1_Sheet1.Cells.Get(78, 0).Value = "BIKOU"
        Me.spd1_Sheet1.Cells.Get(78, 1).Value = "備考"
        Me.spd1_Sheet1.Cells.Get(79, 0).Value = "BIKOU2"
        Me.spd1_Sheet1.Cells.Get(79, 1).Value = "備考2"
        Me.spd1_Sheet1.Cells.Get(80, 0).Value = "BIKOU3"
        Me.spd1_Sheet1.Cells.Get(80, 1).Value = "備考3"
        Me.spd1_Sheet1.Cells.Get(81, 0).Value = "SIYO_KBN"
        Me.spd1_Sheet1.Cells.Get(81, 1).Value = "使用区分"
        Me.spd1_Sheet1.Cells.Get(81, 4).Value = "0:使用しない　1:使用する"
        Me.spd1_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spd1_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spd1_Sheet1.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "フィールド名"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "項目名"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "変更前"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "変更後"
        Me.spd1_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "説明"
        Me.spd1_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Sheet1.Columns.Get(0).Label = "フィールド名"
        Me.spd1_Sheet1.Columns.Get(0).Width = 131.0!
        Me.spd1_Sheet1.Columns.Get(1).CellType = TextCellType56
        Me.spd1_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Sheet1.Columns.Get(1).Label = "項目名"
        Me.spd1_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(1).Width = 182.0!
        Me.spd1_Sheet1.Columns.Get(2).CellType = TextCellType57
        Me.spd1_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Sheet1.Columns.Get(2).Label = "変更前"
        Me.spd1_Sheet1.Columns.Get(2).Locked = True
        Me.spd1_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(2).Width = 240.0!
        Me.spd1_Sheet1.Columns.Get(3).CellType = TextCellType58
        Me.spd1_Sheet1.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Sheet1.Columns.Get(3).Label = "変更後"
        Me.spd1_Sheet1.Columns.Get(3).Locked = True
        Me.spd1_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(3).Width = 240.0!
        Me.spd1_Sheet1.Columns.Get(4).CellType = TextCellType59
        Me.spd1_Sheet1.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Sheet1.Columns.Get(4).Label = "説明"
        Me.spd1_Sheet1.Columns.Get(4).Locked = True
        Me.spd1_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Sheet1.Columns.Get(4).Width = 313.0!
        Me.spd1_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.DefaultStyle.Locked = False
        Me.spd1_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spd1_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spd1_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spd1_Sheet1.FrozenColumnCount = 2
        Me.spd1_Sheet1.Protect = True
        Me.spd1_Sheet1.RowHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Numbers
        Me.spd1_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.RowHeader.Columns.Get(0).Width = 195.0!
        Me.spd1_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.Rows.Default.Height = 17.0!
        Me.spd1_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Sheet1.SheetCornerStyle.Locked = False
        Me.spd1_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlHd
        '
        Me.pnlHd.Controls.Add(Me.Label1)
        Me.pnlHd.Controls.Add(Me.txtCd)
        Me.pnlHd.Controls.Add(Me.btnAfter)
        Me.pnlHd.Controls.Add(Me.btnHyoji)
        Me.pnlHd.Controls.Add(Me.btnPrev)
        Me.pnlHd.Controls.Add(Me.Label3)
        Me.pnlHd.Controls.Add(Me.lblInpman)
        Me.pnlHd.Controls.Add(Me.lblCounter)
        Me.pnlHd.Controls.Add(Me.txtUpdTime)
        Me.pnlHd.Controls.Add(Me.lblLogFl)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHd.Location = New System.Drawing.Point(0, 0)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(760, 78)
        Me.pnlHd.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(293, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(441, 26)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "登録画面で変更した項目は「変更後」が赤文字で表示されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「変更前」が青文字の項目は登録画面以外" &
    "から更新された項目です。"
        '
        'txtCd
        '
        Me.txtCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Auto
        Me.txtCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtCd.Format = "Aa9#"
        Me.txtCd.HighlightText = True
        Me.txtCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCd.Location = New System.Drawing.Point(81, 18)
        Me.txtCd.MaxLength = 14
        Me.txtCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtCd.Name = "txtCd"
        Me.txtCd.orgInvalidCdClear = True
        Me.txtCd.orgLabelNm1 = Nothing
        Me.txtCd.orgLabelNm2 = Nothing
        Me.txtCd.orgLabelRm = Nothing
        Me.txtCd.orgNeedKeyDownSansyo = True
        Me.txtCd.orgNeedValidCheck = False
        Me.txtCd.orgNeedZaikoYou = False
        Me.txtCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.GcShortcut1.SetShortcuts(Me.txtCd, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtCd}, New String() {"ShortcutClear"}))
        Me.txtCd.Size = New System.Drawing.Size(120, 19)
        Me.txtCd.TabIndex = 0
        '
        'btnAfter
        '
        Me.btnAfter.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAfter.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAfter.ForeColor = System.Drawing.Color.White
        Me.btnAfter.Location = New System.Drawing.Point(567, 8)
        Me.btnAfter.Name = "btnAfter"
        Me.btnAfter.Size = New System.Drawing.Size(54, 37)
        Me.btnAfter.TabIndex = 53
        Me.btnAfter.Text = ">"
        Me.btnAfter.UseVisualStyleBackColor = False
        '
        'btnHyoji
        '
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(206, 16)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(68, 23)
        Me.btnHyoji.TabIndex = 53
        Me.btnHyoji.Text = "表示"
        Me.btnHyoji.UseVisualStyleBackColor = False
        '
        'btnPrev
        '
        Me.btnPrev.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnPrev.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPrev.ForeColor = System.Drawing.Color.White
        Me.btnPrev.Location = New System.Drawing.Point(296, 8)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(54, 37)
        Me.btnPrev.TabIndex = 53
        Me.btnPrev.Text = "<"
        Me.btnPrev.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(19, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 19)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "コード"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInpman
        '
        Me.lblInpman.BackColor = System.Drawing.Color.White
        Me.lblInpman.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInpman.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInpman.ForeColor = System.Drawing.Color.Black
        Me.lblInpman.Location = New System.Drawing.Point(425, 9)
        Me.lblInpman.Name = "lblInpman"
        Me.lblInpman.Size = New System.Drawing.Size(141, 17)
        Me.lblInpman.TabIndex = 51
        Me.lblInpman.Text = "担当者名１"
        Me.lblInpman.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCounter
        '
        Me.lblCounter.BackColor = System.Drawing.Color.White
        Me.lblCounter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCounter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCounter.ForeColor = System.Drawing.Color.Black
        Me.lblCounter.Location = New System.Drawing.Point(501, 27)
        Me.lblCounter.Name = "lblCounter"
        Me.lblCounter.Size = New System.Drawing.Size(65, 17)
        Me.lblCounter.TabIndex = 51
        Me.lblCounter.Text = "999/999"
        Me.lblCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtUpdTime
        '
        Me.txtUpdTime.BackColor = System.Drawing.Color.White
        Me.txtUpdTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUpdTime.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtUpdTime.ForeColor = System.Drawing.Color.Black
        Me.txtUpdTime.Location = New System.Drawing.Point(350, 27)
        Me.txtUpdTime.Name = "txtUpdTime"
        Me.txtUpdTime.Size = New System.Drawing.Size(150, 17)
        Me.txtUpdTime.TabIndex = 51
        Me.txtUpdTime.Text = "9999/99/99 99:99:99"
        Me.txtUpdTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLogFl
        '
        Me.lblLogFl.BackColor = System.Drawing.Color.White
        Me.lblLogFl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLogFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLogFl.ForeColor = System.Drawing.Color.Black
        Me.lblLogFl.Location = New System.Drawing.Point(350, 9)
        Me.lblLogFl.Name = "lblLogFl"
        Me.lblLogFl.Size = New System.Drawing.Size(74, 17)
        Me.lblLogFl.TabIndex = 51
        Me.lblLogFl.Text = "新規"
        Me.lblLogFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ImeComp
        '
        '
        'bgWorkerKousin
        '
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(680, 12)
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
        'FRM_MR52_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_MR52_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHd.ResumeLayout(False)
        Me.pnlHd.PerformLayout()
        CType(Me.txtCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLogFl As Label
    Friend WithEvents ImeComp As GrapeCity.Win.Editors.GcIme
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label3 As Label
    Friend WithEvents pnlHd As Panel
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents btnPrev As Button
    Friend WithEvents btnAfter As Button
    Friend WithEvents txtUpdTime As Label
    Friend WithEvents lblInpman As Label
    Friend WithEvents btnHyoji As Button
    Friend WithEvents lblCounter As Label
    Friend WithEvents txtCd As Ctl_GcCdBox
    Friend WithEvents Label1 As Label
End Class
