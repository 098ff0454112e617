Partial Class FRM_F81_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.pnl2 = New System.Windows.Forms.GroupBox()
        Me.chkRelayzumi = New MiteRio.Ctl_ColorCheck()
        Me.cboSort = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboDenpyo = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.chkApproverSub = New MiteRio.Ctl_ColorCheck()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtApprovalYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDenYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtDenYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblTanNm = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkApproved = New MiteRio.Ctl_ColorCheck()
        Me.chkBack = New MiteRio.Ctl_ColorCheck()
        Me.chkApplying = New MiteRio.Ctl_ColorCheck()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblApprover = New System.Windows.Forms.Label()
        Me.txtApprover = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnKensaku = New System.Windows.Forms.Button()
        Me.chkApproveMail = New MiteRio.Ctl_ColorCheck()
        Me.chkBackMail = New MiteRio.Ctl_ColorCheck()
        Me.txtDummy = New MiteRio.Ctl_GcColorText(Me.components)
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.cboApproval = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.ListColumn1 = New GrapeCity.Win.Editors.ListColumn()
        Me.pnlMeisai = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnlItiranBd = New System.Windows.Forms.Panel()
        Me.btnEditor_MailText = New System.Windows.Forms.Button()
        Me.pnlItiranHd = New System.Windows.Forms.Panel()
        Me.btnAllApproval = New System.Windows.Forms.Button()
        Me.btnAllNotApproval = New System.Windows.Forms.Button()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnl2.SuspendLayout()
        CType(Me.cboSort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDenpyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtApprovalYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.txtApprover, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.cboApproval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMeisai.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlItiranBd.SuspendLayout()
        Me.pnlItiranHd.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 540)
        Me.pnlFoot.Size = New System.Drawing.Size(832, 42)
        '
        'btnF5
        '
        Me.btnF5.Text = "更新"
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
        Me.pnlTitle.Size = New System.Drawing.Size(832, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = C_GAMEN_NAME
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.pnlMeisai)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Controls.Add(Me.pnl2)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(832, 506)
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(720, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'pnl2
        '
        Me.pnl2.Controls.Add(Me.chkRelayzumi)
        Me.pnl2.Controls.Add(Me.cboSort)
        Me.pnl2.Controls.Add(Me.Label9)
        Me.pnl2.Controls.Add(Me.Label1)
        Me.pnl2.Controls.Add(Me.cboDenpyo)
        Me.pnl2.Controls.Add(Me.chkApproverSub)
        Me.pnl2.Controls.Add(Me.Label8)
        Me.pnl2.Controls.Add(Me.txtApprovalYmd)
        Me.pnl2.Controls.Add(Me.Label7)
        Me.pnl2.Controls.Add(Me.txtDenYmdTo)
        Me.pnl2.Controls.Add(Me.txtDenYmdFr)
        Me.pnl2.Controls.Add(Me.Label6)
        Me.pnl2.Controls.Add(Me.lblTanNm)
        Me.pnl2.Controls.Add(Me.Label5)
        Me.pnl2.Controls.Add(Me.txtTanCd)
        Me.pnl2.Controls.Add(Me.Panel2)
        Me.pnl2.Controls.Add(Me.Label4)
        Me.pnl2.Controls.Add(Me.lblApprover)
        Me.pnl2.Controls.Add(Me.txtApprover)
        Me.pnl2.Controls.Add(Me.Label3)
        Me.pnl2.Controls.Add(Me.Label2)
        Me.pnl2.Controls.Add(Me.btnKensaku)
        Me.pnl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnl2.Location = New System.Drawing.Point(0, 0)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(828, 128)
        Me.pnl2.TabIndex = 2
        Me.pnl2.TabStop = False
        Me.pnl2.Text = "検索条件"
        '
        'chkRelayzumi
        '
        Me.chkRelayzumi.AutoSize = True
        Me.chkRelayzumi.Location = New System.Drawing.Point(13, 104)
        Me.chkRelayzumi.Name = "chkRelayzumi"
        Me.chkRelayzumi.Size = New System.Drawing.Size(180, 17)
        Me.chkRelayzumi.TabIndex = 8
        Me.chkRelayzumi.Text = "リレー済の伝票も含める"
        Me.chkRelayzumi.UseVisualStyleBackColor = True
        '
        'cboSort
        '
        Me.cboSort.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboSort.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSort.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboSort.DropDown.AllowResize = False
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboSort.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboSort.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboSort.ListHeaderPane.Visible = False
        Me.cboSort.Location = New System.Drawing.Point(563, 17)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboSort, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, CType((((System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton) _
                    Or System.Windows.Forms.Keys.Back) _
                    Or System.Windows.Forms.Keys.Control), System.Windows.Forms.Keys)}, New Object() {Me.cboSort, Me.cboSort}, New String() {"ShortcutClear", "ApplyRecommendedValue"}))
        Me.cboSort.Size = New System.Drawing.Size(169, 19)
        Me.cboSort.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(475, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 19)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "並び順"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(475, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 19)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "代理承認"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboDenpyo
        '
        Me.cboDenpyo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboDenpyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboDenpyo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboDenpyo.DropDown.AllowResize = False
        Me.cboDenpyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDenpyo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboDenpyo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboDenpyo.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboDenpyo.ListHeaderPane.Visible = False
        Me.cboDenpyo.Location = New System.Drawing.Point(94, 16)
        Me.cboDenpyo.Name = "cboDenpyo"
        Me.cboDenpyo.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboDenpyo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, CType((((System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton) _
                    Or System.Windows.Forms.Keys.Back) _
                    Or System.Windows.Forms.Keys.Control), System.Windows.Forms.Keys)}, New Object() {Me.cboDenpyo, Me.cboDenpyo}, New String() {"ShortcutClear", "ApplyRecommendedValue"}))
        Me.cboDenpyo.Size = New System.Drawing.Size(95, 19)
        Me.cboDenpyo.TabIndex = 0
        '
        'chkApproverSub
        '
        Me.chkApproverSub.AutoSize = True
        Me.chkApproverSub.Location = New System.Drawing.Point(569, 40)
        Me.chkApproverSub.Name = "chkApproverSub"
        Me.chkApproverSub.Size = New System.Drawing.Size(68, 17)
        Me.chkApproverSub.TabIndex = 3
        Me.chkApproverSub.Text = "含める"
        Me.chkApproverSub.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(475, 59)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(101, 19)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "承認日/差戻日"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtApprovalYmd
        '
        Me.txtApprovalYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtApprovalYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtApprovalYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtApprovalYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtApprovalYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtApprovalYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtApprovalYmd.Location = New System.Drawing.Point(576, 60)
        Me.txtApprovalYmd.Name = "txtApprovalYmd"
        Me.txtApprovalYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtApprovalYmd.orgMaxValue = "9999/12/31"
        Me.txtApprovalYmd.orgMinValue = "0001/01/01"
        Me.txtApprovalYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtApprovalYmd.Size = New System.Drawing.Size(99, 19)
        Me.txtApprovalYmd.Spin.AllowSpin = False
        Me.txtApprovalYmd.TabIndex = 4
        Me.txtApprovalYmd.Value = New Date(2010, 6, 29, 18, 33, 29, 0)
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(6, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 19)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "伝票日付"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdTo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdTo.Location = New System.Drawing.Point(224, 59)
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
        Me.txtDenYmdTo.orgMinValue = "0001/01/01"
        Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtDenYmdTo.Spin.AllowSpin = False
        Me.txtDenYmdTo.TabIndex = 7
        Me.txtDenYmdTo.Value = New Date(2010, 6, 29, 18, 33, 28, 0)
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdFr.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdFr.Location = New System.Drawing.Point(94, 59)
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseDefaultValue
        Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
        Me.txtDenYmdFr.orgMinValue = "0001/01/01"
        Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenYmdFr.Spin.AllowSpin = False
        Me.txtDenYmdFr.TabIndex = 6
        Me.txtDenYmdFr.Value = New Date(2010, 6, 29, 18, 33, 29, 0)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(199, 62)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "～"
        '
        'lblTanNm
        '
        Me.lblTanNm.AutoSize = True
        Me.lblTanNm.Location = New System.Drawing.Point(159, 83)
        Me.lblTanNm.Name = "lblTanNm"
        Me.lblTanNm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanNm.TabIndex = 18
        Me.lblTanNm.Text = "担当者名"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(6, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 19)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "伝票担当者"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(94, 79)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.orgInvalidCdClear = True
        Me.txtTanCd.orgLabelNm1 = Me.lblTanNm
        Me.txtTanCd.orgLabelNm2 = Nothing
        Me.txtTanCd.orgLabelRm = Nothing
        Me.txtTanCd.orgNeedKeyDownSansyo = True
        Me.txtTanCd.orgNeedValidCheck = True
        Me.txtTanCd.orgNeedZaikoYou = False
        Me.txtTanCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(59, 19)
        Me.txtTanCd.TabIndex = 5
        Me.txtTanCd.Text = "1234"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkApproved)
        Me.Panel2.Controls.Add(Me.chkBack)
        Me.Panel2.Controls.Add(Me.chkApplying)
        Me.Panel2.Location = New System.Drawing.Point(96, 37)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(225, 21)
        Me.Panel2.TabIndex = 2
        '
        'chkApproved
        '
        Me.chkApproved.AutoSize = True
        Me.chkApproved.Location = New System.Drawing.Point(142, 3)
        Me.chkApproved.Name = "chkApproved"
        Me.chkApproved.Size = New System.Drawing.Size(68, 17)
        Me.chkApproved.TabIndex = 3
        Me.chkApproved.Text = "承認済"
        Me.chkApproved.UseVisualStyleBackColor = True
        '
        'chkBack
        '
        Me.chkBack.AutoSize = True
        Me.chkBack.Location = New System.Drawing.Point(75, 3)
        Me.chkBack.Name = "chkBack"
        Me.chkBack.Size = New System.Drawing.Size(54, 17)
        Me.chkBack.TabIndex = 2
        Me.chkBack.Text = "差戻"
        Me.chkBack.UseVisualStyleBackColor = True
        '
        'chkApplying
        '
        Me.chkApplying.AutoSize = True
        Me.chkApplying.Location = New System.Drawing.Point(4, 3)
        Me.chkApplying.Name = "chkApplying"
        Me.chkApplying.Size = New System.Drawing.Size(68, 17)
        Me.chkApplying.TabIndex = 0
        Me.chkApplying.Text = "申請中"
        Me.chkApplying.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(6, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 19)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "承認状況"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblApprover
        '
        Me.lblApprover.AutoSize = True
        Me.lblApprover.Location = New System.Drawing.Point(357, 18)
        Me.lblApprover.Name = "lblApprover"
        Me.lblApprover.Size = New System.Drawing.Size(77, 13)
        Me.lblApprover.TabIndex = 10
        Me.lblApprover.Text = "承認者略名"
        '
        'txtApprover
        '
        Me.txtApprover.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtApprover.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtApprover.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtApprover.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtApprover.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtApprover.Format = "Aa9#"
        Me.txtApprover.HighlightText = True
        Me.txtApprover.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtApprover.Location = New System.Drawing.Point(171, 1)
        Me.txtApprover.MaxLength = 4
        Me.txtApprover.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtApprover.Name = "txtApprover"
        Me.txtApprover.orgInvalidCdClear = True
        Me.txtApprover.orgLabelNm1 = Me.lblApprover
        Me.txtApprover.orgLabelNm2 = Nothing
        Me.txtApprover.orgLabelRm = Nothing
        Me.txtApprover.orgNeedKeyDownSansyo = True
        Me.txtApprover.orgNeedValidCheck = True
        Me.txtApprover.orgNeedZaikoYou = False
        Me.txtApprover.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtApprover.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtApprover.Size = New System.Drawing.Size(59, 19)
        Me.txtApprover.TabIndex = 1
        Me.txtApprover.Text = "1234"
        Me.txtApprover.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(261, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 19)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "承認者"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 19)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "対象伝票"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnKensaku
        '
        Me.btnKensaku.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKensaku.ForeColor = System.Drawing.Color.White
        Me.btnKensaku.Location = New System.Drawing.Point(563, 91)
        Me.btnKensaku.Name = "btnKensaku"
        Me.btnKensaku.Size = New System.Drawing.Size(121, 28)
        Me.btnKensaku.TabIndex = 9
        Me.btnKensaku.Text = "検索（F1）"
        Me.btnKensaku.UseVisualStyleBackColor = False
        '
        'chkApproveMail
        '
        Me.chkApproveMail.AutoSize = True
        Me.chkApproveMail.Location = New System.Drawing.Point(38, 9)
        Me.chkApproveMail.Name = "chkApproveMail"
        Me.chkApproveMail.Size = New System.Drawing.Size(152, 17)
        Me.chkApproveMail.TabIndex = 30
        Me.chkApproveMail.Text = "承認メール一括設定"
        Me.chkApproveMail.UseVisualStyleBackColor = True
        '
        'chkBackMail
        '
        Me.chkBackMail.AutoSize = True
        Me.chkBackMail.Location = New System.Drawing.Point(199, 9)
        Me.chkBackMail.Name = "chkBackMail"
        Me.chkBackMail.Size = New System.Drawing.Size(152, 17)
        Me.chkBackMail.TabIndex = 28
        Me.chkBackMail.Text = "差戻メール一括設定"
        Me.chkBackMail.UseVisualStyleBackColor = True
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDummy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(50, 20)
        Me.txtDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 3
        Me.txtDummy.Text = "ダミー"
        Me.txtDummy.Visible = False
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Sheet1, Row 0, Column 0"
        Me.spd1.AllowUserZoom = False
        Me.spd1.AutoClipboard = False
        Me.spd1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(38, 72)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(736, 180)
        Me.spd1.TabIndex = 4
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1.SetViewportLeftColumn(0, 0, 3)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Sheet1"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 17
        Me.spd1_Main.RowCount = 10
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 1).Value = "ＫＫ▼"
        Me.spd1_Main.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 5).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 6).Value = "XXXXXXXXX"
        Me.spd1_Main.Cells.Get(0, 7).Value = "YYYY/MM/DD"
        Me.spd1_Main.Cells.Get(0, 8).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 9).Value = 99999999999.0R
        Me.spd1_Main.Cells.Get(0, 10).Value = 99999999999.0R
        Me.spd1_Main.Cells.Get(0, 11).Value = 99999999999.0R
        Me.spd1_Main.Cells.Get(0, 12).Value = 999.99R
        Me.spd1_Main.Cells.Get(0, 13).Value = "YYYY/MM/DD"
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
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "承認ＦＬ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "承認"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "メール"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "伝票担当者CD"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "伝票担当者"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "承認状況"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "伝票No"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "伝票日付"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "得意先名１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "伝票金額（税抜）"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "伝票原価（税抜）"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "粗利"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "粗利率(%)"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "承認日/差戻日"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "承認する際の" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "承認FL" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "ｶｳﾝﾀ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "DataNo"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 36.0!
        Me.spd1_Main.Columns.Get(1).Label = "承認"
        Me.spd1_Main.Columns.Get(1).Locked = False
        Me.spd1_Main.Columns.Get(1).Width = 61.0!
        Me.spd1_Main.Columns.Get(2).Label = "メール"
        Me.spd1_Main.Columns.Get(2).Width = 80.0!
        Me.spd1_Main.Columns.Get(4).Label = "伝票担当者"
        Me.spd1_Main.Columns.Get(4).Width = 88.0!
        Me.spd1_Main.Columns.Get(5).Label = "承認状況"
        Me.spd1_Main.Columns.Get(5).Width = 81.0!
        Me.spd1_Main.Columns.Get(6).Label = "伝票No"
        Me.spd1_Main.Columns.Get(6).Width = 81.0!
        Me.spd1_Main.Columns.Get(7).Label = "伝票日付"
        Me.spd1_Main.Columns.Get(7).Width = 97.0!
        Me.spd1_Main.Columns.Get(8).Label = "得意先名１"
        Me.spd1_Main.Columns.Get(8).Width = 293.0!
        Me.spd1_Main.Columns.Get(9).Label = "伝票金額（税抜）"
        Me.spd1_Main.Columns.Get(9).Width = 125.0!
        Me.spd1_Main.Columns.Get(10).Label = "伝票原価（税抜）"
        Me.spd1_Main.Columns.Get(10).Width = 125.0!
        Me.spd1_Main.Columns.Get(11).Label = "粗利"
        Me.spd1_Main.Columns.Get(11).Width = 125.0!
        Me.spd1_Main.Columns.Get(12).Label = "粗利率(%)"
        Me.spd1_Main.Columns.Get(12).Width = 76.0!
        Me.spd1_Main.Columns.Get(13).Label = "承認日/差戻日"
        Me.spd1_Main.Columns.Get(13).Width = 97.0!
        Me.spd1_Main.Columns.Get(14).Label = "承認する際の" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "承認FL" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.spd1_Main.Columns.Get(14).Width = 87.0!
        Me.spd1_Main.Columns.Get(15).Label = "ｶｳﾝﾀ"
        Me.spd1_Main.Columns.Get(15).Width = 69.0!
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
        Me.spd1_Main.FrozenColumnCount = 3
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblSetumei)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 456)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(828, 46)
        Me.Panel1.TabIndex = 4
        '
        'lblSetumei
        '
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(824, 31)
        Me.lblSetumei.TabIndex = 0
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboApproval
        '
        Me.cboApproval.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboApproval.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboApproval.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboApproval.DropDown.AllowResize = False
        Me.cboApproval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboApproval.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboApproval.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboApproval.ListColumns.AddRange(New GrapeCity.Win.Editors.ListColumn() {Me.ListColumn1})
        Me.cboApproval.ListHeaderPane.Visible = False
        Me.cboApproval.Location = New System.Drawing.Point(209, 20)
        Me.cboApproval.Name = "cboApproval"
        Me.cboApproval.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboApproval, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboApproval}, New String() {"SwitchDropDown"}))
        Me.cboApproval.Size = New System.Drawing.Size(120, 20)
        Me.cboApproval.Spin.AllowSpin = False
        Me.cboApproval.Spin.SpinOnKeys = False
        Me.cboApproval.TabIndex = 0
        '
        'ListColumn1
        '
        Me.ListColumn1.Header.Text = "Column1"
        '
        'pnlMeisai
        '
        Me.pnlMeisai.Controls.Add(Me.GroupBox1)
        Me.pnlMeisai.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMeisai.Location = New System.Drawing.Point(0, 128)
        Me.pnlMeisai.Name = "pnlMeisai"
        Me.pnlMeisai.Size = New System.Drawing.Size(828, 328)
        Me.pnlMeisai.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnlItiranBd)
        Me.GroupBox1.Controls.Add(Me.pnlItiranHd)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(828, 328)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "検索結果"
        '
        'pnlItiranBd
        '
        Me.pnlItiranBd.Controls.Add(Me.btnEditor_MailText)
        Me.pnlItiranBd.Controls.Add(Me.spd1)
        Me.pnlItiranBd.Controls.Add(Me.cboApproval)
        Me.pnlItiranBd.Controls.Add(Me.txtDummy)
        Me.pnlItiranBd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlItiranBd.Location = New System.Drawing.Point(3, 48)
        Me.pnlItiranBd.Name = "pnlItiranBd"
        Me.pnlItiranBd.Size = New System.Drawing.Size(822, 277)
        Me.pnlItiranBd.TabIndex = 8
        '
        'btnEditor_MailText
        '
        Me.btnEditor_MailText.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnEditor_MailText.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnEditor_MailText.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.btnEditor_MailText.ForeColor = System.Drawing.Color.White
        Me.btnEditor_MailText.Location = New System.Drawing.Point(362, 20)
        Me.btnEditor_MailText.Name = "btnEditor_MailText"
        Me.btnEditor_MailText.Size = New System.Drawing.Size(85, 29)
        Me.btnEditor_MailText.TabIndex = 11
        Me.btnEditor_MailText.Text = "宛先 無"
        Me.btnEditor_MailText.UseVisualStyleBackColor = False
        Me.btnEditor_MailText.Visible = False
        '
        'pnlItiranHd
        '
        Me.pnlItiranHd.Controls.Add(Me.chkBackMail)
        Me.pnlItiranHd.Controls.Add(Me.chkApproveMail)
        Me.pnlItiranHd.Controls.Add(Me.btnAllApproval)
        Me.pnlItiranHd.Controls.Add(Me.btnAllNotApproval)
        Me.pnlItiranHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranHd.Location = New System.Drawing.Point(3, 16)
        Me.pnlItiranHd.Name = "pnlItiranHd"
        Me.pnlItiranHd.Size = New System.Drawing.Size(822, 32)
        Me.pnlItiranHd.TabIndex = 7
        '
        'btnAllApproval
        '
        Me.btnAllApproval.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllApproval.ForeColor = System.Drawing.Color.White
        Me.btnAllApproval.Location = New System.Drawing.Point(560, 3)
        Me.btnAllApproval.Name = "btnAllApproval"
        Me.btnAllApproval.Size = New System.Drawing.Size(121, 26)
        Me.btnAllApproval.TabIndex = 10
        Me.btnAllApproval.Text = "全て承認(&A)"
        Me.btnAllApproval.UseVisualStyleBackColor = False
        '
        'btnAllNotApproval
        '
        Me.btnAllNotApproval.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAllNotApproval.ForeColor = System.Drawing.Color.White
        Me.btnAllNotApproval.Location = New System.Drawing.Point(696, 3)
        Me.btnAllNotApproval.Name = "btnAllNotApproval"
        Me.btnAllNotApproval.Size = New System.Drawing.Size(121, 26)
        Me.btnAllNotApproval.TabIndex = 11
        Me.btnAllNotApproval.Text = "全て承認解除(&C)"
        Me.btnAllNotApproval.UseVisualStyleBackColor = False
        '
        'FRM_F81_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(832, 582)
        Me.Name = "FRM_F81_001"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnl2.ResumeLayout(False)
        Me.pnl2.PerformLayout()
        CType(Me.cboSort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDenpyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtApprovalYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtApprover, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.cboApproval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMeisai.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlItiranBd.ResumeLayout(False)
        Me.pnlItiranHd.ResumeLayout(False)
        Me.pnlItiranHd.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
