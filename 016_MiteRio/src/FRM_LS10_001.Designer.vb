Partial Class FRM_LS10_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LS10_001))
        Me.Ani_ProgressRev1 = New Ani_ProgressRev()
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.pnlJoken1 = New System.Windows.Forms.Panel()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtKariSimeYmd = New Ctl_GcColorDate(Me.components)
        Me.lblKariSimeYmd_Title = New System.Windows.Forms.Label()
        Me.txtSimeYmd = New Ctl_GcColorDate(Me.components)
        Me.lblSimeYmd_Title = New System.Windows.Forms.Label()
        Me.pnlSimeType = New System.Windows.Forms.Panel()
        Me.radSimeType_Tuki = New Ctl_ColorRadio()
        Me.radSimeType_Syuu = New Ctl_ColorRadio()
        Me.lblSimeType_Title = New System.Windows.Forms.Label()
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.pnlJoken2 = New System.Windows.Forms.Panel()
        Me.txtSirskKbn5 = New Ctl_GcColorText(Me.components)
        Me.lblSirskKbn5 = New System.Windows.Forms.Label()
        Me.txtSirskKbn4 = New Ctl_GcColorText(Me.components)
        Me.lblSirskKbn4 = New System.Windows.Forms.Label()
        Me.txtSirskKbn3 = New Ctl_GcColorText(Me.components)
        Me.txtSirskKbn2 = New Ctl_GcColorText(Me.components)
        Me.lblSirskKbn2 = New System.Windows.Forms.Label()
        Me.txtSirskKbn1 = New Ctl_GcColorText(Me.components)
        Me.lblSirskKbn1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.txtTanCd = New Ctl_GcCdBox(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboJigyou = New Ctl_GcColorCombo(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblSirskBnrRm = New System.Windows.Forms.Label()
        Me.txtSirskBnr = New Ctl_GcCdBox(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblSihskRm_To = New System.Windows.Forms.Label()
        Me.txtSihskCd_To = New Ctl_GcCdBox(Me.components)
        Me.lblSihskRm_Fr = New System.Windows.Forms.Label()
        Me.txtSihskCd_Fr = New Ctl_GcCdBox(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSirskKbn3 = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.grpKekka = New System.Windows.Forms.GroupBox()
        Me.pnlKekka_Spd = New System.Windows.Forms.Panel()
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.pnlKekka_Btn = New System.Windows.Forms.Panel()
        Me.btnSankou = New System.Windows.Forms.Button()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnSyousai = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpJoken1.SuspendLayout()
        Me.pnlJoken1.SuspendLayout()
        CType(Me.txtKariSimeYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSimeYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSimeType.SuspendLayout()
        Me.grpJoken2.SuspendLayout()
        Me.pnlJoken2.SuspendLayout()
        CType(Me.txtSirskKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskBnr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSihskCd_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSihskCd_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetumei.SuspendLayout()
        Me.grpKekka.SuspendLayout()
        Me.pnlKekka_Spd.SuspendLayout()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKekka_Btn.SuspendLayout()
        Me.SuspendLayout()
        'pnlFoot
        Me.pnlFoot.Location = New System.Drawing.Point(0, 521)
        Me.pnlFoot.Size = New System.Drawing.Size(936, 42)
        Me.pnlFoot.TabIndex = 3
        'btnF5
        Me.btnF5.Text = "実行"
        'btnF7
        Me.btnF7.Text = ""
        'btnF11
        Me.btnF11.Text = ""
        'btnF8
        Me.btnF8.Text = ""
        'btnF10
        Me.btnF10.Text = ""
        'btnF9
        Me.btnF9.Text = ""
        'pnlTitle
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(936, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        'lblFrmTitle
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = C_GAMEN_NAME
        'pnl1
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.btnSyousai)
        Me.pnl1.Controls.Add(Me.grpKekka)
        Me.pnl1.Controls.Add(Me.grpJoken2)
        Me.pnl1.Controls.Add(Me.grpJoken1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(936, 460)
        Me.pnl1.TabIndex = 1
        'Ani_ProgressRev1
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(824, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 1
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        'grpJoken1
        Me.grpJoken1.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken1.Controls.Add(Me.pnlJoken1)
        Me.grpJoken1.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken1.Location = New System.Drawing.Point(0, 0)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(934, 68)
        Me.grpJoken1.TabIndex = 0
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "検索条件"
        'pnlJoken1
        Me.pnlJoken1.Controls.Add(Me.btnSearch)
        Me.pnlJoken1.Controls.Add(Me.txtKariSimeYmd)
        Me.pnlJoken1.Controls.Add(Me.lblKariSimeYmd_Title)
        Me.pnlJoken1.Controls.Add(Me.txtSimeYmd)
        Me.pnlJoken1.Controls.Add(Me.lblSimeYmd_Title)
        Me.pnlJoken1.Controls.Add(Me.pnlSimeType)
        Me.pnlJoken1.Controls.Add(Me.lblSimeType_Title)
        Me.pnlJoken1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken1.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken1.Name = "pnlJoken1"
        Me.pnlJoken1.Size = New System.Drawing.Size(928, 49)
        Me.pnlJoken1.TabIndex = 0
        'btnSearch
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(808, 22)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(117, 25)
        Me.btnSearch.TabIndex = 6
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        'txtKariSimeYmd
        Me.txtKariSimeYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKariSimeYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKariSimeYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKariSimeYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtKariSimeYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKariSimeYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtKariSimeYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKariSimeYmd.Location = New System.Drawing.Point(545, 1)
        Me.txtKariSimeYmd.Name = "txtKariSimeYmd"
        Me.txtKariSimeYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ClearValue
        Me.txtKariSimeYmd.orgMaxValue = "9999/12/31"
        Me.txtKariSimeYmd.orgMinValue = "0001/01/01"
        Me.txtKariSimeYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtKariSimeYmd.Size = New System.Drawing.Size(95, 19)
        Me.txtKariSimeYmd.Spin.AllowSpin = False
        Me.txtKariSimeYmd.TabIndex = 5
        Me.txtKariSimeYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        'lblKariSimeYmd_Title
        Me.lblKariSimeYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKariSimeYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKariSimeYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblKariSimeYmd_Title.Location = New System.Drawing.Point(450, 1)
        Me.lblKariSimeYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKariSimeYmd_Title.Name = "lblKariSimeYmd_Title"
        Me.lblKariSimeYmd_Title.Size = New System.Drawing.Size(95, 19)
        Me.lblKariSimeYmd_Title.TabIndex = 4
        Me.lblKariSimeYmd_Title.Text = "仮支払締切日"
        Me.lblKariSimeYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtSimeYmd
        Me.txtSimeYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSimeYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSimeYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSimeYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSimeYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSimeYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtSimeYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSimeYmd.Location = New System.Drawing.Point(310, 1)
        Me.txtSimeYmd.Name = "txtSimeYmd"
        Me.txtSimeYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ClearValue
        Me.txtSimeYmd.orgMaxValue = "9999/12/31"
        Me.txtSimeYmd.orgMinValue = "0001/01/01"
        Me.txtSimeYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtSimeYmd.Size = New System.Drawing.Size(120, 19)
        Me.txtSimeYmd.Spin.AllowSpin = False
        Me.txtSimeYmd.TabIndex = 3
        Me.txtSimeYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        'lblSimeYmd_Title
        Me.lblSimeYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSimeYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSimeYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSimeYmd_Title.Location = New System.Drawing.Point(230, 1)
        Me.lblSimeYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSimeYmd_Title.Name = "lblSimeYmd_Title"
        Me.lblSimeYmd_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblSimeYmd_Title.TabIndex = 2
        Me.lblSimeYmd_Title.Text = "支払締切日"
        Me.lblSimeYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'pnlSimeType
        Me.pnlSimeType.BackColor = System.Drawing.Color.Transparent
        Me.pnlSimeType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSimeType.Controls.Add(Me.radSimeType_Tuki)
        Me.pnlSimeType.Controls.Add(Me.radSimeType_Syuu)
        Me.pnlSimeType.Location = New System.Drawing.Point(60, 1)
        Me.pnlSimeType.Name = "pnlSimeType"
        Me.pnlSimeType.Size = New System.Drawing.Size(150, 19)
        Me.pnlSimeType.TabIndex = 1
        'radSimeType_Tuki
        Me.radSimeType_Tuki.AutoSize = True
        Me.radSimeType_Tuki.Checked = True
        Me.radSimeType_Tuki.Location = New System.Drawing.Point(77, 0)
        Me.radSimeType_Tuki.Name = "radSimeType_Tuki"
        Me.radSimeType_Tuki.Size = New System.Drawing.Size(67, 17)
        Me.radSimeType_Tuki.TabIndex = 2
        Me.radSimeType_Tuki.TabStop = True
        Me.radSimeType_Tuki.Text = "月締め"
        Me.radSimeType_Tuki.UseVisualStyleBackColor = True
        'radSimeType_Syuu
        Me.radSimeType_Syuu.AutoSize = True
        Me.radSimeType_Syuu.Location = New System.Drawing.Point(5, 0)
        Me.radSimeType_Syuu.Name = "radSimeType_Syuu"
        Me.radSimeType_Syuu.Size = New System.Drawing.Size(67, 17)
        Me.radSimeType_Syuu.TabIndex = 1
        Me.radSimeType_Syuu.Text = "週締め"
        Me.radSimeType_Syuu.UseVisualStyleBackColor = True
        'lblSimeType_Title
        Me.lblSimeType_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSimeType_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSimeType_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSimeType_Title.Location = New System.Drawing.Point(0, 1)
        Me.lblSimeType_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSimeType_Title.Name = "lblSimeType_Title"
        Me.lblSimeType_Title.Size = New System.Drawing.Size(60, 19)
        Me.lblSimeType_Title.TabIndex = 0
        Me.lblSimeType_Title.Text = "締区分"
        Me.lblSimeType_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'grpJoken2
        Me.grpJoken2.BackColor = System.Drawing.Color.Transparent
        Me.grpJoken2.Controls.Add(Me.pnlJoken2)
        Me.grpJoken2.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken2.Location = New System.Drawing.Point(0, 68)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(934, 128)
        Me.grpJoken2.TabIndex = 2
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "詳細条件"
        'pnlJoken2
        Me.pnlJoken2.AutoScroll = True
        Me.pnlJoken2.Controls.Add(Me.txtSirskKbn5)
        Me.pnlJoken2.Controls.Add(Me.lblSirskKbn5)
        Me.pnlJoken2.Controls.Add(Me.txtSirskKbn4)
        Me.pnlJoken2.Controls.Add(Me.lblSirskKbn4)
        Me.pnlJoken2.Controls.Add(Me.txtSirskKbn3)
        Me.pnlJoken2.Controls.Add(Me.txtSirskKbn2)
        Me.pnlJoken2.Controls.Add(Me.lblSirskKbn2)
        Me.pnlJoken2.Controls.Add(Me.txtSirskKbn1)
        Me.pnlJoken2.Controls.Add(Me.lblSirskKbn1)
        Me.pnlJoken2.Controls.Add(Me.Label2)
        Me.pnlJoken2.Controls.Add(Me.lblTanRm)
        Me.pnlJoken2.Controls.Add(Me.txtTanCd)
        Me.pnlJoken2.Controls.Add(Me.Label14)
        Me.pnlJoken2.Controls.Add(Me.cboJigyou)
        Me.pnlJoken2.Controls.Add(Me.Label9)
        Me.pnlJoken2.Controls.Add(Me.lblSirskBnrRm)
        Me.pnlJoken2.Controls.Add(Me.txtSirskBnr)
        Me.pnlJoken2.Controls.Add(Me.Label3)
        Me.pnlJoken2.Controls.Add(Me.Label4)
        Me.pnlJoken2.Controls.Add(Me.lblSihskRm_To)
        Me.pnlJoken2.Controls.Add(Me.txtSihskCd_To)
        Me.pnlJoken2.Controls.Add(Me.lblSihskRm_Fr)
        Me.pnlJoken2.Controls.Add(Me.txtSihskCd_Fr)
        Me.pnlJoken2.Controls.Add(Me.Label1)
        Me.pnlJoken2.Controls.Add(Me.lblSirskKbn3)
        Me.pnlJoken2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken2.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken2.Name = "pnlJoken2"
        Me.pnlJoken2.Size = New System.Drawing.Size(928, 109)
        Me.pnlJoken2.TabIndex = 0
        'txtSirskKbn5
        Me.txtSirskKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn5.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskKbn5.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskKbn5.Format = "Aa9"
        Me.txtSirskKbn5.HighlightText = True
        Me.txtSirskKbn5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn5.Location = New System.Drawing.Point(640, 85)
        Me.txtSirskKbn5.MaxLength = 1
        Me.txtSirskKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn5.Name = "txtSirskKbn5"
        Me.txtSirskKbn5.Size = New System.Drawing.Size(16, 19)
        Me.txtSirskKbn5.TabIndex = 24
        Me.txtSirskKbn5.Text = "X"
        'lblSirskKbn5
        Me.lblSirskKbn5.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn5.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn5.Location = New System.Drawing.Point(560, 85)
        Me.lblSirskKbn5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirskKbn5.Name = "lblSirskKbn5"
        Me.lblSirskKbn5.Size = New System.Drawing.Size(80, 19)
        Me.lblSirskKbn5.TabIndex = 23
        Me.lblSirskKbn5.Text = "ＫＫＫＫＱ"
        Me.lblSirskKbn5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtSirskKbn4
        Me.txtSirskKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn4.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskKbn4.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskKbn4.Format = "Aa9"
        Me.txtSirskKbn4.HighlightText = True
        Me.txtSirskKbn4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn4.Location = New System.Drawing.Point(530, 85)
        Me.txtSirskKbn4.MaxLength = 1
        Me.txtSirskKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn4.Name = "txtSirskKbn4"
        Me.txtSirskKbn4.Size = New System.Drawing.Size(16, 19)
        Me.txtSirskKbn4.TabIndex = 22
        Me.txtSirskKbn4.Text = "X"
        'lblSirskKbn4
        Me.lblSirskKbn4.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn4.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn4.Location = New System.Drawing.Point(450, 85)
        Me.lblSirskKbn4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirskKbn4.Name = "lblSirskKbn4"
        Me.lblSirskKbn4.Size = New System.Drawing.Size(80, 19)
        Me.lblSirskKbn4.TabIndex = 21
        Me.lblSirskKbn4.Text = "ＫＫＫＫＱ"
        Me.lblSirskKbn4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtSirskKbn3
        Me.txtSirskKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn3.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskKbn3.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskKbn3.Format = "Aa9"
        Me.txtSirskKbn3.HighlightText = True
        Me.txtSirskKbn3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn3.Location = New System.Drawing.Point(420, 85)
        Me.txtSirskKbn3.MaxLength = 1
        Me.txtSirskKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn3.Name = "txtSirskKbn3"
        Me.txtSirskKbn3.Size = New System.Drawing.Size(16, 19)
        Me.txtSirskKbn3.TabIndex = 20
        Me.txtSirskKbn3.Text = "X"
        'txtSirskKbn2
        Me.txtSirskKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn2.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskKbn2.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskKbn2.Format = "Aa9"
        Me.txtSirskKbn2.HighlightText = True
        Me.txtSirskKbn2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn2.Location = New System.Drawing.Point(310, 85)
        Me.txtSirskKbn2.MaxLength = 1
        Me.txtSirskKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn2.Name = "txtSirskKbn2"
        Me.txtSirskKbn2.Size = New System.Drawing.Size(16, 19)
        Me.txtSirskKbn2.TabIndex = 18
        Me.txtSirskKbn2.Text = "X"
        'lblSirskKbn2
        Me.lblSirskKbn2.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn2.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn2.Location = New System.Drawing.Point(230, 85)
        Me.lblSirskKbn2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirskKbn2.Name = "lblSirskKbn2"
        Me.lblSirskKbn2.Size = New System.Drawing.Size(80, 19)
        Me.lblSirskKbn2.TabIndex = 17
        Me.lblSirskKbn2.Text = "ＫＫＫＫＱ"
        Me.lblSirskKbn2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtSirskKbn1
        Me.txtSirskKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn1.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskKbn1.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskKbn1.Format = "Aa9"
        Me.txtSirskKbn1.HighlightText = True
        Me.txtSirskKbn1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn1.Location = New System.Drawing.Point(200, 85)
        Me.txtSirskKbn1.MaxLength = 1
        Me.txtSirskKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn1.Name = "txtSirskKbn1"
        Me.txtSirskKbn1.Size = New System.Drawing.Size(16, 19)
        Me.txtSirskKbn1.TabIndex = 16
        Me.txtSirskKbn1.Text = "X"
        'lblSirskKbn1
        Me.lblSirskKbn1.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn1.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn1.Location = New System.Drawing.Point(120, 85)
        Me.lblSirskKbn1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirskKbn1.Name = "lblSirskKbn1"
        Me.lblSirskKbn1.Size = New System.Drawing.Size(80, 19)
        Me.lblSirskKbn1.TabIndex = 15
        Me.lblSirskKbn1.Text = "ＫＫＫＫＱ"
        Me.lblSirskKbn1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label2
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(0, 85)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 19)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "仕入先区分"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblTanRm
        Me.lblTanRm.BackColor = System.Drawing.Color.Transparent
        Me.lblTanRm.ForeColor = System.Drawing.Color.Black
        Me.lblTanRm.Location = New System.Drawing.Point(174, 64)
        Me.lblTanRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(80, 19)
        Me.lblTanRm.TabIndex = 13
        Me.lblTanRm.Text = "ＫＫＫＫＱ"
        Me.lblTanRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtTanCd
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTanCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(120, 64)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.orgInvalidCdClear = True
        Me.txtTanCd.orgLabelNm1 = Nothing
        Me.txtTanCd.orgLabelNm2 = Nothing
        Me.txtTanCd.orgLabelRm = Me.lblTanRm
        Me.txtTanCd.orgNeedKeyDownSansyo = True
        Me.txtTanCd.orgNeedValidCheck = True
        Me.txtTanCd.orgNeedZaikoYou = False
        Me.txtTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(54, 19)
        Me.txtTanCd.TabIndex = 12
        Me.txtTanCd.Text = "XXXX"
        'Label14
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(0, 64)
        Me.Label14.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 19)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "支払先営業担当者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'cboJigyou
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.DisabledForeColor = System.Drawing.Color.Black
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboJigyou.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboJigyou.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(120, 43)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(95, 19)
        Me.cboJigyou.Spin.Wrap = False
        Me.cboJigyou.TabIndex = 10
        'Label9
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(0, 43)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 19)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "支払先事業所"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblSirskBnrRm
        Me.lblSirskBnrRm.AutoSize = True
        Me.lblSirskBnrRm.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskBnrRm.ForeColor = System.Drawing.Color.Black
        Me.lblSirskBnrRm.Location = New System.Drawing.Point(174, 25)
        Me.lblSirskBnrRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirskBnrRm.Name = "lblSirskBnrRm"
        Me.lblSirskBnrRm.Size = New System.Drawing.Size(147, 13)
        Me.lblSirskBnrRm.TabIndex = 8
        Me.lblSirskBnrRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblSirskBnrRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtSirskBnr
        Me.txtSirskBnr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskBnr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskBnr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskBnr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskBnr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskBnr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskBnr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskBnr.Format = "Aa9#"
        Me.txtSirskBnr.HighlightText = True
        Me.txtSirskBnr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskBnr.Location = New System.Drawing.Point(120, 22)
        Me.txtSirskBnr.MaxLength = 4
        Me.txtSirskBnr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskBnr.Name = "txtSirskBnr"
        Me.txtSirskBnr.orgInvalidCdClear = True
        Me.txtSirskBnr.orgLabelNm1 = Nothing
        Me.txtSirskBnr.orgLabelNm2 = Nothing
        Me.txtSirskBnr.orgLabelRm = Me.lblSirskBnrRm
        Me.txtSirskBnr.orgNeedKeyDownSansyo = True
        Me.txtSirskBnr.orgNeedValidCheck = True
        Me.txtSirskBnr.orgNeedZaikoYou = False
        Me.txtSirskBnr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskBnr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr1
        Me.txtSirskBnr.Size = New System.Drawing.Size(54, 19)
        Me.txtSirskBnr.TabIndex = 7
        Me.txtSirskBnr.Text = "XXXX"
        'Label3
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(0, 22)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 19)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "仕入先分類"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label4
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(398, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 19)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "～"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblSihskRm_To
        Me.lblSihskRm_To.BackColor = System.Drawing.Color.Transparent
        Me.lblSihskRm_To.ForeColor = System.Drawing.Color.Black
        Me.lblSihskRm_To.Location = New System.Drawing.Point(549, 1)
        Me.lblSihskRm_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSihskRm_To.Name = "lblSihskRm_To"
        Me.lblSihskRm_To.Size = New System.Drawing.Size(150, 19)
        Me.lblSihskRm_To.TabIndex = 5
        Me.lblSihskRm_To.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblSihskRm_To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtSihskCd_To
        Me.txtSihskCd_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSihskCd_To.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSihskCd_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSihskCd_To.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSihskCd_To.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSihskCd_To.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSihskCd_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSihskCd_To.Format = "Aa9#"
        Me.txtSihskCd_To.HighlightText = True
        Me.txtSihskCd_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSihskCd_To.Location = New System.Drawing.Point(424, 1)
        Me.txtSihskCd_To.MaxLength = 14
        Me.txtSihskCd_To.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSihskCd_To.Name = "txtSihskCd_To"
        Me.txtSihskCd_To.orgInvalidCdClear = True
        Me.txtSihskCd_To.orgLabelNm1 = Nothing
        Me.txtSihskCd_To.orgLabelNm2 = Nothing
        Me.txtSihskCd_To.orgLabelRm = Me.lblSihskRm_To
        Me.txtSihskCd_To.orgNeedKeyDownSansyo = True
        Me.txtSihskCd_To.orgNeedValidCheck = True
        Me.txtSihskCd_To.orgNeedZaikoYou = False
        Me.txtSihskCd_To.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSihskCd_To.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtSihskCd_To.Size = New System.Drawing.Size(125, 19)
        Me.txtSihskCd_To.TabIndex = 4
        Me.txtSihskCd_To.Text = "XXXXQXXXXQXXXX"
        'lblSihskRm_Fr
        Me.lblSihskRm_Fr.BackColor = System.Drawing.Color.Transparent
        Me.lblSihskRm_Fr.ForeColor = System.Drawing.Color.Black
        Me.lblSihskRm_Fr.Location = New System.Drawing.Point(245, 1)
        Me.lblSihskRm_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSihskRm_Fr.Name = "lblSihskRm_Fr"
        Me.lblSihskRm_Fr.Size = New System.Drawing.Size(150, 19)
        Me.lblSihskRm_Fr.TabIndex = 2
        Me.lblSihskRm_Fr.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblSihskRm_Fr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtSihskCd_Fr
        Me.txtSihskCd_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSihskCd_Fr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSihskCd_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSihskCd_Fr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSihskCd_Fr.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSihskCd_Fr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSihskCd_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSihskCd_Fr.Format = "Aa9#"
        Me.txtSihskCd_Fr.HighlightText = True
        Me.txtSihskCd_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSihskCd_Fr.Location = New System.Drawing.Point(120, 1)
        Me.txtSihskCd_Fr.MaxLength = 14
        Me.txtSihskCd_Fr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSihskCd_Fr.Name = "txtSihskCd_Fr"
        Me.txtSihskCd_Fr.orgInvalidCdClear = True
        Me.txtSihskCd_Fr.orgLabelNm1 = Nothing
        Me.txtSihskCd_Fr.orgLabelNm2 = Nothing
        Me.txtSihskCd_Fr.orgLabelRm = Me.lblSihskRm_Fr
        Me.txtSihskCd_Fr.orgNeedKeyDownSansyo = True
        Me.txtSihskCd_Fr.orgNeedValidCheck = True
        Me.txtSihskCd_Fr.orgNeedZaikoYou = False
        Me.txtSihskCd_Fr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSihskCd_Fr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtSihskCd_Fr.Size = New System.Drawing.Size(125, 19)
        Me.txtSihskCd_Fr.TabIndex = 1
        Me.txtSihskCd_Fr.Text = "XXXXQXXXXQXXXX"
        'Label1
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(0, 1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "支払先"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblSirskKbn3
        Me.lblSirskKbn3.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn3.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn3.Location = New System.Drawing.Point(340, 85)
        Me.lblSirskKbn3.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirskKbn3.Name = "lblSirskKbn3"
        Me.lblSirskKbn3.Size = New System.Drawing.Size(80, 19)
        Me.lblSirskKbn3.TabIndex = 19
        Me.lblSirskKbn3.Text = "ＫＫＫＫＱ"
        Me.lblSirskKbn3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'pnlSetumei
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 494)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(936, 27)
        Me.pnlSetumei.TabIndex = 2
        'lblSetumei
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(936, 27)
        Me.lblSetumei.TabIndex = 0
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'grpKekka
        Me.grpKekka.BackColor = System.Drawing.Color.Transparent
        Me.grpKekka.Controls.Add(Me.pnlKekka_Spd)
        Me.grpKekka.Controls.Add(Me.pnlKekka_Btn)
        Me.grpKekka.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKekka.Location = New System.Drawing.Point(0, 196)
        Me.grpKekka.Name = "grpKekka"
        Me.grpKekka.Size = New System.Drawing.Size(934, 262)
        Me.grpKekka.TabIndex = 3
        Me.grpKekka.TabStop = False
        Me.grpKekka.Text = "検索結果"
        'pnlKekka_Spd
        Me.pnlKekka_Spd.Controls.Add(Me.spd1)
        Me.pnlKekka_Spd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKekka_Spd.Location = New System.Drawing.Point(3, 46)
        Me.pnlKekka_Spd.Name = "pnlKekka_Spd"
        Me.pnlKekka_Spd.Size = New System.Drawing.Size(928, 213)
        Me.pnlKekka_Spd.TabIndex = 1
        'spd1
        Me.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0, XXXXQXXXXQXXXX"
        Me.spd1.AllowUserZoom = False
        Me.spd1.AutoClipboard = False
        Me.spd1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spd1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(0, 0)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(928, 213)
        Me.spd1.TabIndex = 0
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1.SetViewportLeftColumn(0, 0, 1)
        Me.spd1.SetActiveViewport(0, 0, -1)
        'spd1_Main
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 48
        Me.spd1_Main.RowCount = 50
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Horizontal, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).Value = "XXXXQXXXXQXXXX"
        Me.spd1_Main.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 1).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(0, 2).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 3).Value = 99999
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "支払先コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "支払先名１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "支払先名２"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "伝票件数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "最終支払締切日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "未承認の伝票"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 34.0!
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(0).Label = "支払先コード"
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 105.0!
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(1).Label = "支払先名１"
        Me.spd1_Main.Columns.Get(1).Locked = True
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 290.0!
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(2).Label = "支払先名２"
        Me.spd1_Main.Columns.Get(2).Locked = True
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 290.0!
        NumberCellType1.DecimalPlaces = 0
        NumberCellType1.ShowSeparator = True
        Me.spd1_Main.Columns.Get(3).CellType = NumberCellType1
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(3).Label = "伝票件数"
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 75.0!
        Me.spd1_Main.Columns.Get(4).CellType = TextCellType1
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Label = "最終支払締切日"
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 118.0!
        Me.spd1_Main.Columns.Get(5).CanFocus = True
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Label = "未承認の伝票"
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 72.0!
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FrozenColumnCount = 1
        Me.spd1_Main.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Cells.Get(2, 0).Value = "3"
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Rows.Default.Resizable = False
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.Rows.Default.Height = 21.0!
        Me.spd1_Main.Rows.Default.Resizable = False
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        'pnlKekka_Btn
        Me.pnlKekka_Btn.BackColor = System.Drawing.Color.Transparent
        Me.pnlKekka_Btn.Controls.Add(Me.btnSankou)
        Me.pnlKekka_Btn.Controls.Add(Me.btnNone)
        Me.pnlKekka_Btn.Controls.Add(Me.btnAll)
        Me.pnlKekka_Btn.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKekka_Btn.Location = New System.Drawing.Point(3, 16)
        Me.pnlKekka_Btn.Name = "pnlKekka_Btn"
        Me.pnlKekka_Btn.Size = New System.Drawing.Size(928, 30)
        Me.pnlKekka_Btn.TabIndex = 0
        'btnSankou
        Me.btnSankou.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSankou.ForeColor = System.Drawing.Color.White
        Me.btnSankou.Location = New System.Drawing.Point(33, 3)
        Me.btnSankou.Name = "btnSankou"
        Me.btnSankou.Size = New System.Drawing.Size(117, 25)
        Me.btnSankou.TabIndex = 0
        Me.btnSankou.Text = "支払額参考(&R)"
        Me.btnSankou.UseVisualStyleBackColor = False
        'btnNone
        Me.btnNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNone.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnNone.ForeColor = System.Drawing.Color.White
        Me.btnNone.Location = New System.Drawing.Point(808, 3)
        Me.btnNone.Name = "btnNone"
        Me.btnNone.Size = New System.Drawing.Size(117, 25)
        Me.btnNone.TabIndex = 2
        Me.btnNone.Text = "全て解除(&C)"
        Me.btnNone.UseVisualStyleBackColor = False
        'btnAll
        Me.btnAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAll.ForeColor = System.Drawing.Color.White
        Me.btnAll.Location = New System.Drawing.Point(688, 3)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(117, 25)
        Me.btnAll.TabIndex = 1
        Me.btnAll.Text = "全て選択(&A)"
        Me.btnAll.UseVisualStyleBackColor = False
        'btnSyousai
        Me.btnSyousai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyousai.ForeColor = System.Drawing.Color.White
        Me.btnSyousai.Location = New System.Drawing.Point(67, 64)
        Me.btnSyousai.Name = "btnSyousai"
        Me.btnSyousai.Size = New System.Drawing.Size(61, 22)
        Me.btnSyousai.TabIndex = 1
        Me.btnSyousai.Text = "－(F8)"
        Me.btnSyousai.UseVisualStyleBackColor = False
        'FRM_LS10_001
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(936, 563)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(750, 460)
        Me.Name = "FRM_LS10_001"
        Me.Text = C_GAMEN_NAME
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpJoken1.ResumeLayout(False)
        Me.pnlJoken1.ResumeLayout(False)
        CType(Me.txtKariSimeYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSimeYmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSimeType.ResumeLayout(False)
        Me.pnlSimeType.PerformLayout()
        Me.grpJoken2.ResumeLayout(False)
        Me.pnlJoken2.ResumeLayout(False)
        Me.pnlJoken2.PerformLayout()
        CType(Me.txtSirskKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskBnr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSihskCd_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSihskCd_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.grpKekka.ResumeLayout(False)
        Me.pnlKekka_Spd.ResumeLayout(False)
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKekka_Btn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
