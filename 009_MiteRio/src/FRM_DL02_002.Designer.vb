<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DL02_002
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_DL02_002))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.pnlMark = New System.Windows.Forms.Panel()
        Me.radoMarkOff = New MiteRio.Ctl_ColorRadio()
        Me.radMarkOn = New MiteRio.Ctl_ColorRadio()
        Me.radMarkAll = New MiteRio.Ctl_ColorRadio()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.lblJyuDate = New System.Windows.Forms.Label()
        Me.txtTantoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTantoNm = New System.Windows.Forms.Label()
        Me.txtTekiyo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtNonyuCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblNonyuSakiNm = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblShohinNm = New System.Windows.Forms.Label()
        Me.lblInputNm = New System.Windows.Forms.Label()
        Me.txtTokskTno = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTyuNo = New System.Windows.Forms.Label()
        Me.lblNonyuSaki = New System.Windows.Forms.Label()
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblBukaNm = New System.Windows.Forms.Label()
        Me.lblNoUsed05 = New System.Windows.Forms.Label()
        Me.lblKenMei = New System.Windows.Forms.Label()
        Me.lblJigyo = New System.Windows.Forms.Label()
        Me.lblTanto = New System.Windows.Forms.Label()
        Me.lblTokskNm = New System.Windows.Forms.Label()
        Me.lblBuka = New System.Windows.Forms.Label()
        Me.txtKenmei = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtTokskCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblMark = New System.Windows.Forms.Label()
        Me.lblTekiyo = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNonyuNm = New System.Windows.Forms.Label()
        Me.lblNoUsed02 = New System.Windows.Forms.Label()
        Me.lblNoUsed06 = New System.Windows.Forms.Label()
        Me.lblNoUsed07 = New System.Windows.Forms.Label()
        Me.txtDenYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtInpman = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblShohin = New System.Windows.Forms.Label()
        Me.txtDenYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.lblNoUsed08 = New System.Windows.Forms.Label()
        Me.txtTokskNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblBiko = New System.Windows.Forms.Label()
        Me.txtNonyuNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblToksk = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblNoUsed04 = New System.Windows.Forms.Label()
        Me.grpJoken3 = New System.Windows.Forms.GroupBox()
        Me.chkSokudenPreviewOn = New MiteRio.Ctl_ColorCheck()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnKyouyu = New System.Windows.Forms.Button()
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.PanelKyoyu = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkInjiHinNm2 = New MiteRio.Ctl_ColorCheck()
        Me.chkInjiHinCd = New MiteRio.Ctl_ColorCheck()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Ctl_ColorRadio16 = New MiteRio.Ctl_ColorRadio()
        Me.Ctl_ColorRadio17 = New MiteRio.Ctl_ColorRadio()
        Me.Ctl_ColorRadio18 = New MiteRio.Ctl_ColorRadio()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Ctl_ColorRadio13 = New MiteRio.Ctl_ColorRadio()
        Me.Ctl_ColorRadio14 = New MiteRio.Ctl_ColorRadio()
        Me.Ctl_ColorRadio15 = New MiteRio.Ctl_ColorRadio()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Ctl_ColorRadio4 = New MiteRio.Ctl_ColorRadio()
        Me.Ctl_ColorRadio5 = New MiteRio.Ctl_ColorRadio()
        Me.Ctl_ColorRadio6 = New MiteRio.Ctl_ColorRadio()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.radJurDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radJurDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.radJurDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.radTankaDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radTankaDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.radTankaDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radSurDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grpJoken4 = New System.Windows.Forms.GroupBox()
        Me.chkInsatuOn_Syukko = New MiteRio.Ctl_ColorCheck()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboPrinter_Syukko = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.grpJoken2.SuspendLayout()
        Me.pnlMark.SuspendLayout()
        CType(Me.cboJigyou, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTantoCd, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiyo, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNonyuCd, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskTno, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKenmei, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskCd, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdTo, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdFr, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNonyuNm, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpJoken1.SuspendLayout()
        Me.PanelKyoyu.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpJoken4.SuspendLayout()
        CType(Me.cboPrinter_Syukko, Global.System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(621, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(516, 2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'grpJoken2
        '
        Me.grpJoken2.Controls.Add(Me.pnlMark)
        Me.grpJoken2.Controls.Add(Me.cboJigyou)
        Me.grpJoken2.Controls.Add(Me.lblJyuDate)
        Me.grpJoken2.Controls.Add(Me.txtTantoCd)
        Me.grpJoken2.Controls.Add(Me.txtTekiyo)
        Me.grpJoken2.Controls.Add(Me.txtNonyuCd)
        Me.grpJoken2.Controls.Add(Me.txtHinCd)
        Me.grpJoken2.Controls.Add(Me.lblInputNm)
        Me.grpJoken2.Controls.Add(Me.txtTokskTno)
        Me.grpJoken2.Controls.Add(Me.lblTyuNo)
        Me.grpJoken2.Controls.Add(Me.lblNonyuSaki)
        Me.grpJoken2.Controls.Add(Me.txtBukaCd)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed05)
        Me.grpJoken2.Controls.Add(Me.lblShohinNm)
        Me.grpJoken2.Controls.Add(Me.lblKenMei)
        Me.grpJoken2.Controls.Add(Me.lblJigyo)
        Me.grpJoken2.Controls.Add(Me.lblTanto)
        Me.grpJoken2.Controls.Add(Me.lblTokskNm)
        Me.grpJoken2.Controls.Add(Me.lblBuka)
        Me.grpJoken2.Controls.Add(Me.lblTantoNm)
        Me.grpJoken2.Controls.Add(Me.txtKenmei)
        Me.grpJoken2.Controls.Add(Me.txtHinNm)
        Me.grpJoken2.Controls.Add(Me.txtTokskCd)
        Me.grpJoken2.Controls.Add(Me.lblMark)
        Me.grpJoken2.Controls.Add(Me.lblTekiyo)
        Me.grpJoken2.Controls.Add(Me.Label2)
        Me.grpJoken2.Controls.Add(Me.lblNonyuNm)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed02)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed06)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed07)
        Me.grpJoken2.Controls.Add(Me.lblNonyuSakiNm)
        Me.grpJoken2.Controls.Add(Me.txtDenYmdTo)
        Me.grpJoken2.Controls.Add(Me.txtInpman)
        Me.grpJoken2.Controls.Add(Me.lblShohin)
        Me.grpJoken2.Controls.Add(Me.lblBukaNm)
        Me.grpJoken2.Controls.Add(Me.txtDenYmdFr)
        Me.grpJoken2.Controls.Add(Me.txtBikou)
        Me.grpJoken2.Controls.Add(Me.lblHinNm)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed08)
        Me.grpJoken2.Controls.Add(Me.txtTokskNm)
        Me.grpJoken2.Controls.Add(Me.lblBiko)
        Me.grpJoken2.Controls.Add(Me.txtNonyuNm)
        Me.grpJoken2.Controls.Add(Me.lblToksk)
        Me.grpJoken2.Controls.Add(Me.Label1)
        Me.grpJoken2.Controls.Add(Me.lblInput)
        Me.grpJoken2.Controls.Add(Me.Label13)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed04)
        Me.grpJoken2.Location = New System.Drawing.Point(7, 123)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(725, 230)
        Me.grpJoken2.TabIndex = 2
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "都度指定"
        '
        'pnlMark
        '
        Me.pnlMark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMark.Controls.Add(Me.radoMarkOff)
        Me.pnlMark.Controls.Add(Me.radMarkOn)
        Me.pnlMark.Controls.Add(Me.radMarkAll)
        Me.pnlMark.Location = New System.Drawing.Point(430, 163)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(171, 19)
        Me.pnlMark.TabIndex = 17
        '
        'radoMarkOff
        '
        Me.radoMarkOff.Location = New System.Drawing.Point(116, 0)
        Me.radoMarkOff.Name = "radoMarkOff"
        Me.radoMarkOff.Size = New System.Drawing.Size(46, 17)
        Me.radoMarkOff.TabIndex = 20
        Me.radoMarkOff.Text = "OFF"
        Me.radoMarkOff.UseVisualStyleBackColor = True
        '
        'radMarkOn
        '
        Me.radMarkOn.Location = New System.Drawing.Point(63, 0)
        Me.radMarkOn.Name = "radMarkOn"
        Me.radMarkOn.Size = New System.Drawing.Size(39, 17)
        Me.radMarkOn.TabIndex = 19
        Me.radMarkOn.Text = "ON"
        Me.radMarkOn.UseVisualStyleBackColor = True
        '
        'radMarkAll
        '
        Me.radMarkAll.Checked = True
        Me.radMarkAll.Location = New System.Drawing.Point(3, 0)
        Me.radMarkAll.Name = "radMarkAll"
        Me.radMarkAll.Size = New System.Drawing.Size(53, 17)
        Me.radMarkAll.TabIndex = 18
        Me.radMarkAll.TabStop = True
        Me.radMarkAll.Text = "全て"
        Me.radMarkAll.UseVisualStyleBackColor = True
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(71, 79)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(98, 19)
        Me.cboJigyou.TabIndex = 8
        '
        'lblJyuDate
        '
        Me.lblJyuDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuDate.ForeColor = System.Drawing.Color.Black
        Me.lblJyuDate.Location = New System.Drawing.Point(8, 16)
        Me.lblJyuDate.Name = "lblJyuDate"
        Me.lblJyuDate.Size = New System.Drawing.Size(63, 19)
        Me.lblJyuDate.TabIndex = 0
        Me.lblJyuDate.Text = "受注日"
        Me.lblJyuDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTantoCd
        '
        Me.txtTantoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtTantoCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtTantoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtTantoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTantoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTantoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTantoCd.Format = "Aa9#"
        Me.txtTantoCd.HighlightText = True
        Me.txtTantoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTantoCd.Location = New System.Drawing.Point(430, 79)
        Me.txtTantoCd.MaxLength = 4
        Me.txtTantoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTantoCd.Name = "txtTantoCd"
        Me.txtTantoCd.orgInvalidCdClear = False
        Me.txtTantoCd.orgLabelNm1 = Nothing
        Me.txtTantoCd.orgLabelNm2 = Nothing
        Me.txtTantoCd.orgLabelRm = Me.lblTantoNm
        Me.txtTantoCd.orgNeedKeyDownSansyo = True
        Me.txtTantoCd.orgNeedValidCheck = True
        Me.txtTantoCd.orgNeedZaikoYou = False
        Me.txtTantoCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtTantoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTantoCd.Size = New System.Drawing.Size(56, 19)
        Me.txtTantoCd.TabIndex = 10
        Me.txtTantoCd.Text = "XXXQ"
        '
        'lblTantoNm
        '
        Me.lblTantoNm.Location = New System.Drawing.Point(486, 79)
        Me.lblTantoNm.Name = "lblTantoNm"
        Me.lblTantoNm.Size = New System.Drawing.Size(77, 19)
        Me.lblTantoNm.TabIndex = 0
        Me.lblTantoNm.Text = "ＫＫＫＫＱ"
        Me.lblTantoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTekiyo
        '
        Me.txtTekiyo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtTekiyo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtTekiyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiyo.DropDown.AllowDrop = False
        Me.txtTekiyo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTekiyo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTekiyo.HighlightText = True
        Me.txtTekiyo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiyo.Location = New System.Drawing.Point(71, 100)
        Me.txtTekiyo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiyo.Name = "txtTekiyo"
        Me.txtTekiyo.Size = New System.Drawing.Size(221, 19)
        Me.txtTekiyo.TabIndex = 11
        Me.txtTekiyo.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtNonyuCd
        '
        Me.txtNonyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtNonyuCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtNonyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtNonyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNonyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtNonyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtNonyuCd.Format = "Aa9#"
        Me.txtNonyuCd.HighlightText = True
        Me.txtNonyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNonyuCd.Location = New System.Drawing.Point(71, 58)
        Me.txtNonyuCd.MaxLength = 14
        Me.txtNonyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNonyuCd.Name = "txtNonyuCd"
        Me.txtNonyuCd.orgInvalidCdClear = False
        Me.txtNonyuCd.orgLabelNm1 = Nothing
        Me.txtNonyuCd.orgLabelNm2 = Nothing
        Me.txtNonyuCd.orgLabelRm = Me.lblNonyuSakiNm
        Me.txtNonyuCd.orgNeedKeyDownSansyo = True
        Me.txtNonyuCd.orgNeedValidCheck = True
        Me.txtNonyuCd.orgNeedZaikoYou = False
        Me.txtNonyuCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtNonyuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Nounyu
        Me.txtNonyuCd.Size = New System.Drawing.Size(127, 19)
        Me.txtNonyuCd.TabIndex = 6
        Me.txtNonyuCd.Text = "XXXXXXXXXXXXXQ"
        '
        'lblNonyuSakiNm
        '
        Me.lblNonyuSakiNm.Location = New System.Drawing.Point(202, 58)
        Me.lblNonyuSakiNm.Name = "lblNonyuSakiNm"
        Me.lblNonyuSakiNm.Size = New System.Drawing.Size(147, 19)
        Me.lblNonyuSakiNm.TabIndex = 0
        Me.lblNonyuSakiNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblNonyuSakiNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtHinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(71, 121)
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgInvalidCdClear = False
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblShohinNm
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(127, 19)
        Me.txtHinCd.TabIndex = 13
        Me.txtHinCd.Text = "XXXXXXXXXXXXXQ"
        '
        'lblShohinNm
        '
        Me.lblShohinNm.Location = New System.Drawing.Point(202, 121)
        Me.lblShohinNm.Name = "lblShohinNm"
        Me.lblShohinNm.Size = New System.Drawing.Size(147, 19)
        Me.lblShohinNm.TabIndex = 0
        Me.lblShohinNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblShohinNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInputNm
        '
        Me.lblInputNm.Location = New System.Drawing.Point(127, 185)
        Me.lblInputNm.Name = "lblInputNm"
        Me.lblInputNm.Size = New System.Drawing.Size(77, 19)
        Me.lblInputNm.TabIndex = 0
        Me.lblInputNm.Text = "ＫＫＫＫＱ"
        Me.lblInputNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTokskTno
        '
        Me.txtTokskTno.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtTokskTno.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtTokskTno.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtTokskTno.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskTno.DropDown.AllowDrop = False
        Me.txtTokskTno.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskTno.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskTno.HighlightText = True
        Me.txtTokskTno.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskTno.Location = New System.Drawing.Point(430, 100)
        Me.txtTokskTno.MaxLength = 20
        Me.txtTokskTno.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskTno.Name = "txtTokskTno"
        Me.txtTokskTno.Size = New System.Drawing.Size(150, 19)
        Me.txtTokskTno.TabIndex = 12
        Me.txtTokskTno.Text = "XXXXXXXXXQXXXXXXXXXQ"
        '
        'lblTyuNo
        '
        Me.lblTyuNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTyuNo.ForeColor = System.Drawing.Color.Black
        Me.lblTyuNo.Location = New System.Drawing.Point(367, 100)
        Me.lblTyuNo.Name = "lblTyuNo"
        Me.lblTyuNo.Size = New System.Drawing.Size(63, 19)
        Me.lblTyuNo.TabIndex = 0
        Me.lblTyuNo.Text = "注文No"
        Me.lblTyuNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNonyuSaki
        '
        Me.lblNonyuSaki.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNonyuSaki.ForeColor = System.Drawing.Color.Black
        Me.lblNonyuSaki.Location = New System.Drawing.Point(8, 58)
        Me.lblNonyuSaki.Name = "lblNonyuSaki"
        Me.lblNonyuSaki.Size = New System.Drawing.Size(63, 19)
        Me.lblNonyuSaki.TabIndex = 0
        Me.lblNonyuSaki.Text = "納入先"
        Me.lblNonyuSaki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtBukaCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(219, 79)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBukaCd.Name = "txtBukaCd"
        Me.txtBukaCd.orgInvalidCdClear = False
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaNm
        Me.txtBukaCd.orgNeedKeyDownSansyo = True
        Me.txtBukaCd.orgNeedValidCheck = True
        Me.txtBukaCd.orgNeedZaikoYou = False
        Me.txtBukaCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtBukaCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.Size = New System.Drawing.Size(56, 19)
        Me.txtBukaCd.TabIndex = 9
        Me.txtBukaCd.Text = "XXXQ"
        '
        'lblBukaNm
        '
        Me.lblBukaNm.Location = New System.Drawing.Point(275, 79)
        Me.lblBukaNm.Name = "lblBukaNm"
        Me.lblBukaNm.Size = New System.Drawing.Size(77, 19)
        Me.lblBukaNm.TabIndex = 0
        Me.lblBukaNm.Text = "ＫＫＫＫＱ"
        Me.lblBukaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNoUsed05
        '
        Me.lblNoUsed05.AutoSize = True
        Me.lblNoUsed05.Location = New System.Drawing.Point(294, 104)
        Me.lblNoUsed05.Name = "lblNoUsed05"
        Me.lblNoUsed05.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed05.TabIndex = 0
        Me.lblNoUsed05.Text = "を含む"
        '
        'lblKenMei
        '
        Me.lblKenMei.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenMei.ForeColor = System.Drawing.Color.Black
        Me.lblKenMei.Location = New System.Drawing.Point(367, 140)
        Me.lblKenMei.Name = "lblKenMei"
        Me.lblKenMei.Size = New System.Drawing.Size(63, 19)
        Me.lblKenMei.TabIndex = 0
        Me.lblKenMei.Text = "件名"
        Me.lblKenMei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJigyo
        '
        Me.lblJigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyo.ForeColor = System.Drawing.Color.Black
        Me.lblJigyo.Location = New System.Drawing.Point(8, 79)
        Me.lblJigyo.Name = "lblJigyo"
        Me.lblJigyo.Size = New System.Drawing.Size(63, 19)
        Me.lblJigyo.TabIndex = 0
        Me.lblJigyo.Text = "事業所"
        Me.lblJigyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanto
        '
        Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto.ForeColor = System.Drawing.Color.Black
        Me.lblTanto.Location = New System.Drawing.Point(367, 79)
        Me.lblTanto.Name = "lblTanto"
        Me.lblTanto.Size = New System.Drawing.Size(63, 19)
        Me.lblTanto.TabIndex = 0
        Me.lblTanto.Text = "担当者"
        Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTokskNm
        '
        Me.lblTokskNm.Location = New System.Drawing.Point(202, 37)
        Me.lblTokskNm.Name = "lblTokskNm"
        Me.lblTokskNm.Size = New System.Drawing.Size(147, 19)
        Me.lblTokskNm.TabIndex = 0
        Me.lblTokskNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblTokskNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBuka
        '
        Me.lblBuka.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBuka.ForeColor = System.Drawing.Color.Black
        Me.lblBuka.Location = New System.Drawing.Point(172, 79)
        Me.lblBuka.Name = "lblBuka"
        Me.lblBuka.Size = New System.Drawing.Size(47, 19)
        Me.lblBuka.TabIndex = 0
        Me.lblBuka.Text = "部課"
        Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtKenmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.DropDown.AllowDrop = False
        Me.txtKenmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtKenmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(430, 140)
        Me.txtKenmei.MaxLength = 30
        Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(221, 19)
        Me.txtKenmei.TabIndex = 15
        Me.txtKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHinNm
        '
        Me.txtHinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtHinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm.DropDown.AllowDrop = False
        Me.txtHinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtHinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinNm.HighlightText = True
        Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm.Location = New System.Drawing.Point(71, 142)
        Me.txtHinNm.MaxLength = 30
        Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm.Name = "txtHinNm"
        Me.txtHinNm.Size = New System.Drawing.Size(221, 19)
        Me.txtHinNm.TabIndex = 14
        Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtTokskCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Yes
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(71, 37)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgInvalidCdClear = False
        Me.txtTokskCd.orgLabelNm1 = Nothing
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Me.lblTokskNm
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtTokskCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.Size = New System.Drawing.Size(127, 19)
        Me.txtTokskCd.TabIndex = 4
        Me.txtTokskCd.Text = "XXXXXXXXXXXXXQ"
        '
        'lblMark
        '
        Me.lblMark.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMark.ForeColor = System.Drawing.Color.Black
        Me.lblMark.Location = New System.Drawing.Point(367, 163)
        Me.lblMark.Name = "lblMark"
        Me.lblMark.Size = New System.Drawing.Size(63, 19)
        Me.lblMark.TabIndex = 0
        Me.lblMark.Text = "マーク"
        Me.lblMark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTekiyo
        '
        Me.lblTekiyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiyo.ForeColor = System.Drawing.Color.Black
        Me.lblTekiyo.Location = New System.Drawing.Point(8, 100)
        Me.lblTekiyo.Name = "lblTekiyo"
        Me.lblTekiyo.Size = New System.Drawing.Size(63, 19)
        Me.lblTekiyo.TabIndex = 0
        Me.lblTekiyo.Text = "摘要文"
        Me.lblTekiyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(367, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "得意先名"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNonyuNm
        '
        Me.lblNonyuNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNonyuNm.ForeColor = System.Drawing.Color.Black
        Me.lblNonyuNm.Location = New System.Drawing.Point(367, 58)
        Me.lblNonyuNm.Name = "lblNonyuNm"
        Me.lblNonyuNm.Size = New System.Drawing.Size(63, 19)
        Me.lblNonyuNm.TabIndex = 0
        Me.lblNonyuNm.Text = "納入先名"
        Me.lblNonyuNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed02
        '
        Me.lblNoUsed02.AutoSize = True
        Me.lblNoUsed02.Location = New System.Drawing.Point(168, 20)
        Me.lblNoUsed02.Name = "lblNoUsed02"
        Me.lblNoUsed02.Size = New System.Drawing.Size(21, 13)
        Me.lblNoUsed02.TabIndex = 0
        Me.lblNoUsed02.Text = "～"
        '
        'lblNoUsed06
        '
        Me.lblNoUsed06.AutoSize = True
        Me.lblNoUsed06.Location = New System.Drawing.Point(294, 145)
        Me.lblNoUsed06.Name = "lblNoUsed06"
        Me.lblNoUsed06.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed06.TabIndex = 0
        Me.lblNoUsed06.Text = "を含む"
        '
        'lblNoUsed07
        '
        Me.lblNoUsed07.AutoSize = True
        Me.lblNoUsed07.Location = New System.Drawing.Point(654, 144)
        Me.lblNoUsed07.Name = "lblNoUsed07"
        Me.lblNoUsed07.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed07.TabIndex = 0
        Me.lblNoUsed07.Text = "を含む"
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.Disabled
        Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdTo.Location = New System.Drawing.Point(192, 16)
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SelectAll
        Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
        Me.txtDenYmdTo.orgMinValue = "0001/01/01"
        Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmdTo.Spin.AllowSpin = False
        Me.txtDenYmdTo.TabIndex = 3
        Me.txtDenYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtInpman.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(71, 184)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtInpman.Name = "txtInpman"
        Me.txtInpman.orgInvalidCdClear = False
        Me.txtInpman.orgLabelNm1 = Nothing
        Me.txtInpman.orgLabelNm2 = Nothing
        Me.txtInpman.orgLabelRm = Me.lblInputNm
        Me.txtInpman.orgNeedKeyDownSansyo = True
        Me.txtInpman.orgNeedValidCheck = True
        Me.txtInpman.orgNeedZaikoYou = False
        Me.txtInpman.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtInpman.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.Size = New System.Drawing.Size(56, 19)
        Me.txtInpman.TabIndex = 18
        Me.txtInpman.Text = "XXXQ"
        '
        'lblShohin
        '
        Me.lblShohin.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblShohin.ForeColor = System.Drawing.Color.Black
        Me.lblShohin.Location = New System.Drawing.Point(8, 121)
        Me.lblShohin.Name = "lblShohin"
        Me.lblShohin.Size = New System.Drawing.Size(63, 19)
        Me.lblShohin.TabIndex = 0
        Me.lblShohin.Text = "商品"
        Me.lblShohin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.Disabled
        Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdFr.Location = New System.Drawing.Point(71, 16)
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SelectAll
        Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
        Me.txtDenYmdFr.orgMinValue = "0001/01/01"
        Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmdFr.Spin.AllowSpin = False
        Me.txtDenYmdFr.TabIndex = 2
        Me.txtDenYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(71, 163)
        Me.txtBikou.MaxLength = 20
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(151, 19)
        Me.txtBikou.TabIndex = 16
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblHinNm
        '
        Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(8, 142)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(63, 19)
        Me.lblHinNm.TabIndex = 0
        Me.lblHinNm.Text = "商品名"
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed08
        '
        Me.lblNoUsed08.AutoSize = True
        Me.lblNoUsed08.Location = New System.Drawing.Point(224, 167)
        Me.lblNoUsed08.Name = "lblNoUsed08"
        Me.lblNoUsed08.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed08.TabIndex = 0
        Me.lblNoUsed08.Text = "を含む"
        '
        'txtTokskNm
        '
        Me.txtTokskNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtTokskNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtTokskNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm.DropDown.AllowDrop = False
        Me.txtTokskNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskNm.HighlightText = True
        Me.txtTokskNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTokskNm.Location = New System.Drawing.Point(430, 37)
        Me.txtTokskNm.MaxLength = 30
        Me.txtTokskNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskNm.Name = "txtTokskNm"
        Me.txtTokskNm.Size = New System.Drawing.Size(221, 19)
        Me.txtTokskNm.TabIndex = 5
        Me.txtTokskNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblBiko
        '
        Me.lblBiko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBiko.ForeColor = System.Drawing.Color.Black
        Me.lblBiko.Location = New System.Drawing.Point(8, 163)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(63, 19)
        Me.lblBiko.TabIndex = 0
        Me.lblBiko.Text = "備考"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtNonyuNm
        '
        Me.txtNonyuNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.txtNonyuNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NotAcceptableInSingleLine
        Me.txtNonyuNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNonyuNm.DropDown.AllowDrop = False
        Me.txtNonyuNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtNonyuNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtNonyuNm.HighlightText = True
        Me.txtNonyuNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNonyuNm.Location = New System.Drawing.Point(430, 58)
        Me.txtNonyuNm.MaxLength = 30
        Me.txtNonyuNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNonyuNm.Name = "txtNonyuNm"
        Me.txtNonyuNm.Size = New System.Drawing.Size(221, 19)
        Me.txtNonyuNm.TabIndex = 7
        Me.txtNonyuNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblToksk
        '
        Me.lblToksk.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblToksk.ForeColor = System.Drawing.Color.Black
        Me.lblToksk.Location = New System.Drawing.Point(8, 37)
        Me.lblToksk.Name = "lblToksk"
        Me.lblToksk.Size = New System.Drawing.Size(63, 19)
        Me.lblToksk.TabIndex = 0
        Me.lblToksk.Text = "得意先"
        Me.lblToksk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(654, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "を含む"
        '
        'lblInput
        '
        Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInput.ForeColor = System.Drawing.Color.Black
        Me.lblInput.Location = New System.Drawing.Point(8, 184)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(63, 19)
        Me.lblInput.TabIndex = 0
        Me.lblInput.Text = "入力者"
        Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(586, 103)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "を含む"
        '
        'lblNoUsed04
        '
        Me.lblNoUsed04.AutoSize = True
        Me.lblNoUsed04.Location = New System.Drawing.Point(654, 61)
        Me.lblNoUsed04.Name = "lblNoUsed04"
        Me.lblNoUsed04.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed04.TabIndex = 0
        Me.lblNoUsed04.Text = "を含む"
        '
        'grpJoken3
        '
        Me.grpJoken3.Controls.Add(Me.chkSokudenPreviewOn)
        Me.grpJoken3.Location = New System.Drawing.Point(7, 354)
        Me.grpJoken3.Name = "grpJoken3"
        Me.grpJoken3.Size = New System.Drawing.Size(725, 46)
        Me.grpJoken3.TabIndex = 3
        Me.grpJoken3.TabStop = False
        Me.grpJoken3.Text = "固定条件"
        '
        'chkSokudenPreviewOn
        '
        Me.chkSokudenPreviewOn.AutoSize = True
        Me.chkSokudenPreviewOn.Location = New System.Drawing.Point(15, 19)
        Me.chkSokudenPreviewOn.Name = "chkSokudenPreviewOn"
        Me.chkSokudenPreviewOn.Size = New System.Drawing.Size(222, 17)
        Me.chkSokudenPreviewOn.TabIndex = 1
        Me.chkSokudenPreviewOn.Text = "即伝時にプレビューを表示する"
        Me.chkSokudenPreviewOn.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Location = New System.Drawing.Point(7, 457)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(725, 30)
        Me.Panel1.TabIndex = 5
        '
        'btnKyouyu
        '
        Me.btnKyouyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKyouyu.ForeColor = System.Drawing.Color.White
        Me.btnKyouyu.Location = New System.Drawing.Point(83, 1)
        Me.btnKyouyu.Name = "btnKyouyu"
        Me.btnKyouyu.Size = New System.Drawing.Size(61, 22)
        Me.btnKyouyu.TabIndex = 1
        Me.btnKyouyu.Text = "表示"
        Me.btnKyouyu.UseVisualStyleBackColor = False
        '
        'grpJoken1
        '
        Me.grpJoken1.Controls.Add(Me.PanelKyoyu)
        Me.grpJoken1.Location = New System.Drawing.Point(7, 7)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(725, 111)
        Me.grpJoken1.TabIndex = 0
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "共有設定"
        '
        'PanelKyoyu
        '
        Me.PanelKyoyu.Controls.Add(Me.Label15)
        Me.PanelKyoyu.Controls.Add(Me.chkInjiHinNm2)
        Me.PanelKyoyu.Controls.Add(Me.chkInjiHinCd)
        Me.PanelKyoyu.Controls.Add(Me.Panel10)
        Me.PanelKyoyu.Controls.Add(Me.Panel9)
        Me.PanelKyoyu.Controls.Add(Me.Panel6)
        Me.PanelKyoyu.Controls.Add(Me.Panel4)
        Me.PanelKyoyu.Controls.Add(Me.Label3)
        Me.PanelKyoyu.Controls.Add(Me.Panel3)
        Me.PanelKyoyu.Controls.Add(Me.Panel2)
        Me.PanelKyoyu.Controls.Add(Me.Label8)
        Me.PanelKyoyu.Controls.Add(Me.Label7)
        Me.PanelKyoyu.Controls.Add(Me.Label6)
        Me.PanelKyoyu.Location = New System.Drawing.Point(6, 22)
        Me.PanelKyoyu.Name = "PanelKyoyu"
        Me.PanelKyoyu.Size = New System.Drawing.Size(714, 83)
        Me.PanelKyoyu.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(2, 50)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(93, 19)
        Me.Label15.TabIndex = 46
        Me.Label15.Text = "印字する"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkInjiHinNm2
        '
        Me.chkInjiHinNm2.AutoSize = True
        Me.chkInjiHinNm2.Location = New System.Drawing.Point(200, 52)
        Me.chkInjiHinNm2.Name = "chkInjiHinNm2"
        Me.chkInjiHinNm2.Size = New System.Drawing.Size(68, 17)
        Me.chkInjiHinNm2.TabIndex = 8
        Me.chkInjiHinNm2.Text = "品名２"
        Me.chkInjiHinNm2.UseVisualStyleBackColor = True
        '
        'chkInjiHinCd
        '
        Me.chkInjiHinCd.AutoSize = True
        Me.chkInjiHinCd.Location = New System.Drawing.Point(98, 52)
        Me.chkInjiHinCd.Name = "chkInjiHinCd"
        Me.chkInjiHinCd.Size = New System.Drawing.Size(96, 17)
        Me.chkInjiHinCd.TabIndex = 7
        Me.chkInjiHinCd.Text = "商品コード"
        Me.chkInjiHinCd.UseVisualStyleBackColor = True
        '
        'Panel10
        '
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Controls.Add(Me.Ctl_ColorRadio16)
        Me.Panel10.Controls.Add(Me.Ctl_ColorRadio17)
        Me.Panel10.Controls.Add(Me.Ctl_ColorRadio18)
        Me.Panel10.Location = New System.Drawing.Point(434, 49)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(278, 19)
        Me.Panel10.TabIndex = 5
        Me.Panel10.Visible = False
        '
        'Ctl_ColorRadio16
        '
        Me.Ctl_ColorRadio16.AutoSize = True
        Me.Ctl_ColorRadio16.Location = New System.Drawing.Point(185, 1)
        Me.Ctl_ColorRadio16.Name = "Ctl_ColorRadio16"
        Me.Ctl_ColorRadio16.Size = New System.Drawing.Size(53, 17)
        Me.Ctl_ColorRadio16.TabIndex = 2
        Me.Ctl_ColorRadio16.TabStop = True
        Me.Ctl_ColorRadio16.Text = "右詰"
        Me.Ctl_ColorRadio16.UseVisualStyleBackColor = True
        '
        'Ctl_ColorRadio17
        '
        Me.Ctl_ColorRadio17.AutoSize = True
        Me.Ctl_ColorRadio17.Location = New System.Drawing.Point(86, 1)
        Me.Ctl_ColorRadio17.Name = "Ctl_ColorRadio17"
        Me.Ctl_ColorRadio17.Size = New System.Drawing.Size(88, 17)
        Me.Ctl_ColorRadio17.TabIndex = 1
        Me.Ctl_ColorRadio17.TabStop = True
        Me.Ctl_ColorRadio17.Text = "ｽﾍﾟｰｽ埋め"
        Me.Ctl_ColorRadio17.UseVisualStyleBackColor = True
        '
        'Ctl_ColorRadio18
        '
        Me.Ctl_ColorRadio18.AutoSize = True
        Me.Ctl_ColorRadio18.Location = New System.Drawing.Point(6, 1)
        Me.Ctl_ColorRadio18.Name = "Ctl_ColorRadio18"
        Me.Ctl_ColorRadio18.Size = New System.Drawing.Size(74, 17)
        Me.Ctl_ColorRadio18.TabIndex = 0
        Me.Ctl_ColorRadio18.TabStop = True
        Me.Ctl_ColorRadio18.Text = "0を印字"
        Me.Ctl_ColorRadio18.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Controls.Add(Me.Ctl_ColorRadio13)
        Me.Panel9.Controls.Add(Me.Ctl_ColorRadio14)
        Me.Panel9.Controls.Add(Me.Ctl_ColorRadio15)
        Me.Panel9.Location = New System.Drawing.Point(434, 49)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(278, 19)
        Me.Panel9.TabIndex = 5
        Me.Panel9.Visible = False
        '
        'Ctl_ColorRadio13
        '
        Me.Ctl_ColorRadio13.AutoSize = True
        Me.Ctl_ColorRadio13.Location = New System.Drawing.Point(185, 1)
        Me.Ctl_ColorRadio13.Name = "Ctl_ColorRadio13"
        Me.Ctl_ColorRadio13.Size = New System.Drawing.Size(53, 17)
        Me.Ctl_ColorRadio13.TabIndex = 2
        Me.Ctl_ColorRadio13.TabStop = True
        Me.Ctl_ColorRadio13.Text = "右詰"
        Me.Ctl_ColorRadio13.UseVisualStyleBackColor = True
        '
        'Ctl_ColorRadio14
        '
        Me.Ctl_ColorRadio14.AutoSize = True
        Me.Ctl_ColorRadio14.Location = New System.Drawing.Point(86, 1)
        Me.Ctl_ColorRadio14.Name = "Ctl_ColorRadio14"
        Me.Ctl_ColorRadio14.Size = New System.Drawing.Size(88, 17)
        Me.Ctl_ColorRadio14.TabIndex = 1
        Me.Ctl_ColorRadio14.TabStop = True
        Me.Ctl_ColorRadio14.Text = "ｽﾍﾟｰｽ埋め"
        Me.Ctl_ColorRadio14.UseVisualStyleBackColor = True
        '
        'Ctl_ColorRadio15
        '
        Me.Ctl_ColorRadio15.AutoSize = True
        Me.Ctl_ColorRadio15.Location = New System.Drawing.Point(6, 1)
        Me.Ctl_ColorRadio15.Name = "Ctl_ColorRadio15"
        Me.Ctl_ColorRadio15.Size = New System.Drawing.Size(74, 17)
        Me.Ctl_ColorRadio15.TabIndex = 0
        Me.Ctl_ColorRadio15.TabStop = True
        Me.Ctl_ColorRadio15.Text = "0を印字"
        Me.Ctl_ColorRadio15.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.Ctl_ColorRadio4)
        Me.Panel6.Controls.Add(Me.Ctl_ColorRadio5)
        Me.Panel6.Controls.Add(Me.Ctl_ColorRadio6)
        Me.Panel6.Location = New System.Drawing.Point(434, 49)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(278, 19)
        Me.Panel6.TabIndex = 5
        Me.Panel6.Visible = False
        '
        'Ctl_ColorRadio4
        '
        Me.Ctl_ColorRadio4.AutoSize = True
        Me.Ctl_ColorRadio4.Location = New System.Drawing.Point(185, 1)
        Me.Ctl_ColorRadio4.Name = "Ctl_ColorRadio4"
        Me.Ctl_ColorRadio4.Size = New System.Drawing.Size(53, 17)
        Me.Ctl_ColorRadio4.TabIndex = 2
        Me.Ctl_ColorRadio4.TabStop = True
        Me.Ctl_ColorRadio4.Text = "右詰"
        Me.Ctl_ColorRadio4.UseVisualStyleBackColor = True
        '
        'Ctl_ColorRadio5
        '
        Me.Ctl_ColorRadio5.AutoSize = True
        Me.Ctl_ColorRadio5.Location = New System.Drawing.Point(86, 1)
        Me.Ctl_ColorRadio5.Name = "Ctl_ColorRadio5"
        Me.Ctl_ColorRadio5.Size = New System.Drawing.Size(88, 17)
        Me.Ctl_ColorRadio5.TabIndex = 1
        Me.Ctl_ColorRadio5.TabStop = True
        Me.Ctl_ColorRadio5.Text = "ｽﾍﾟｰｽ埋め"
        Me.Ctl_ColorRadio5.UseVisualStyleBackColor = True
        '
        'Ctl_ColorRadio6
        '
        Me.Ctl_ColorRadio6.AutoSize = True
        Me.Ctl_ColorRadio6.Location = New System.Drawing.Point(6, 1)
        Me.Ctl_ColorRadio6.Name = "Ctl_ColorRadio6"
        Me.Ctl_ColorRadio6.Size = New System.Drawing.Size(74, 17)
        Me.Ctl_ColorRadio6.TabIndex = 0
        Me.Ctl_ColorRadio6.TabStop = True
        Me.Ctl_ColorRadio6.Text = "0を印字"
        Me.Ctl_ColorRadio6.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.radJurDecInjiNasi)
        Me.Panel4.Controls.Add(Me.radJurDecInjiSpace)
        Me.Panel4.Controls.Add(Me.radJurDecInjiZero)
        Me.Panel4.Location = New System.Drawing.Point(434, 49)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(278, 19)
        Me.Panel4.TabIndex = 5
        Me.Panel4.Visible = False
        '
        'radJurDecInjiNasi
        '
        Me.radJurDecInjiNasi.AutoSize = True
        Me.radJurDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radJurDecInjiNasi.Name = "radJurDecInjiNasi"
        Me.radJurDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radJurDecInjiNasi.TabIndex = 2
        Me.radJurDecInjiNasi.TabStop = True
        Me.radJurDecInjiNasi.Text = "右詰"
        Me.radJurDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radJurDecInjiSpace
        '
        Me.radJurDecInjiSpace.AutoSize = True
        Me.radJurDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radJurDecInjiSpace.Name = "radJurDecInjiSpace"
        Me.radJurDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radJurDecInjiSpace.TabIndex = 1
        Me.radJurDecInjiSpace.TabStop = True
        Me.radJurDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radJurDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radJurDecInjiZero
        '
        Me.radJurDecInjiZero.AutoSize = True
        Me.radJurDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radJurDecInjiZero.Name = "radJurDecInjiZero"
        Me.radJurDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radJurDecInjiZero.TabIndex = 0
        Me.radJurDecInjiZero.TabStop = True
        Me.radJurDecInjiZero.Text = "0を印字"
        Me.radJurDecInjiZero.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(377, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 19)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "重量"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.radTankaDecInjiNasi)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiSpace)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiZero)
        Me.Panel3.Location = New System.Drawing.Point(325, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(278, 19)
        Me.Panel3.TabIndex = 6
        '
        'radTankaDecInjiNasi
        '
        Me.radTankaDecInjiNasi.AutoSize = True
        Me.radTankaDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radTankaDecInjiNasi.Name = "radTankaDecInjiNasi"
        Me.radTankaDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radTankaDecInjiNasi.TabIndex = 2
        Me.radTankaDecInjiNasi.TabStop = True
        Me.radTankaDecInjiNasi.Text = "右詰"
        Me.radTankaDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radTankaDecInjiSpace
        '
        Me.radTankaDecInjiSpace.AutoSize = True
        Me.radTankaDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radTankaDecInjiSpace.Name = "radTankaDecInjiSpace"
        Me.radTankaDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radTankaDecInjiSpace.TabIndex = 1
        Me.radTankaDecInjiSpace.TabStop = True
        Me.radTankaDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radTankaDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radTankaDecInjiZero
        '
        Me.radTankaDecInjiZero.AutoSize = True
        Me.radTankaDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radTankaDecInjiZero.Name = "radTankaDecInjiZero"
        Me.radTankaDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radTankaDecInjiZero.TabIndex = 0
        Me.radTankaDecInjiZero.TabStop = True
        Me.radTankaDecInjiZero.Text = "0を印字"
        Me.radTankaDecInjiZero.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.radSurDecInjiNasi)
        Me.Panel2.Controls.Add(Me.radSurDecInjiSpace)
        Me.Panel2.Controls.Add(Me.radSurDecInjiZero)
        Me.Panel2.Location = New System.Drawing.Point(325, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(278, 19)
        Me.Panel2.TabIndex = 4
        '
        'radSurDecInjiNasi
        '
        Me.radSurDecInjiNasi.AutoSize = True
        Me.radSurDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radSurDecInjiNasi.Name = "radSurDecInjiNasi"
        Me.radSurDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radSurDecInjiNasi.TabIndex = 2
        Me.radSurDecInjiNasi.TabStop = True
        Me.radSurDecInjiNasi.Text = "右詰"
        Me.radSurDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radSurDecInjiSpace
        '
        Me.radSurDecInjiSpace.AutoSize = True
        Me.radSurDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radSurDecInjiSpace.Name = "radSurDecInjiSpace"
        Me.radSurDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radSurDecInjiSpace.TabIndex = 1
        Me.radSurDecInjiSpace.TabStop = True
        Me.radSurDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radSurDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radSurDecInjiZero
        '
        Me.radSurDecInjiZero.AutoSize = True
        Me.radSurDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radSurDecInjiZero.Name = "radSurDecInjiZero"
        Me.radSurDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radSurDecInjiZero.TabIndex = 0
        Me.radSurDecInjiZero.TabStop = True
        Me.radSurDecInjiZero.Text = "0を印字"
        Me.radSurDecInjiZero.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(268, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 19)
        Me.Label8.TabIndex = 41
        Me.Label8.Text = "単価"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(268, 2)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 19)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "数量"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(2, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(259, 19)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "小数点以下が全て0の場合の印字方法"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpJoken4
        '
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Syukko)
        Me.grpJoken4.Controls.Add(Me.Label22)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Syukko)
        Me.grpJoken4.Location = New System.Drawing.Point(7, 401)
        Me.grpJoken4.Name = "grpJoken4"
        Me.grpJoken4.Size = New System.Drawing.Size(725, 54)
        Me.grpJoken4.TabIndex = 4
        Me.grpJoken4.TabStop = False
        Me.grpJoken4.Text = "印刷設定"
        '
        'chkInsatuOn_Syukko
        '
        Me.chkInsatuOn_Syukko.Location = New System.Drawing.Point(673, 19)
        Me.chkInsatuOn_Syukko.Name = "chkInsatuOn_Syukko"
        Me.chkInsatuOn_Syukko.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Syukko.TabIndex = 7
        Me.chkInsatuOn_Syukko.UseVisualStyleBackColor = True
        Me.chkInsatuOn_Syukko.Visible = False
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label22.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(12, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(109, 19)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "プリンタ"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_Syukko
        '
        Me.cboPrinter_Syukko.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NotAcceptableInSingleLine
        Me.cboPrinter_Syukko.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_Syukko.DropDown.AllowResize = False
        Me.cboPrinter_Syukko.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_Syukko.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboPrinter_Syukko.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_Syukko.ListHeaderPane.Visible = False
        Me.cboPrinter_Syukko.Location = New System.Drawing.Point(120, 19)
        Me.cboPrinter_Syukko.Name = "cboPrinter_Syukko"
        Me.cboPrinter_Syukko.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_Syukko.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_Syukko.TabIndex = 8
        '
        'FRM_DL02_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(738, 491)
        Me.Controls.Add(Me.btnKyouyu)
        Me.Controls.Add(Me.grpJoken1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpJoken4)
        Me.Controls.Add(Me.grpJoken3)
        Me.Controls.Add(Me.grpJoken2)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_DL02_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "出荷指示書　詳細設定"
        Me.grpJoken2.ResumeLayout(False)
        Me.grpJoken2.PerformLayout()
        Me.pnlMark.ResumeLayout(False)
        CType(Me.cboJigyou, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTantoCd, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiyo, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNonyuCd, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskTno, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKenmei, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdTo, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdFr, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm, Global.System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNonyuNm, Global.System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken3.ResumeLayout(False)
        Me.grpJoken3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.grpJoken1.ResumeLayout(False)
        Me.PanelKyoyu.ResumeLayout(False)
        Me.PanelKyoyu.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.grpJoken4.ResumeLayout(False)
        CType(Me.cboPrinter_Syukko, Global.System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents grpJoken2 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlMark As System.Windows.Forms.Panel
    Friend WithEvents radoMarkOff As MiteRio.Ctl_ColorRadio
    Friend WithEvents radMarkOn As MiteRio.Ctl_ColorRadio
    Friend WithEvents radMarkAll As MiteRio.Ctl_ColorRadio
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblJyuDate As System.Windows.Forms.Label
    Friend WithEvents txtTantoCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTantoNm As System.Windows.Forms.Label
    Friend WithEvents txtTekiyo As MiteRio.Ctl_GcColorText
    Friend WithEvents txtNonyuCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblNonyuSakiNm As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblShohinNm As System.Windows.Forms.Label
    Friend WithEvents lblInputNm As System.Windows.Forms.Label
    Friend WithEvents txtTokskTno As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTyuNo As System.Windows.Forms.Label
    Friend WithEvents lblNonyuSaki As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblBukaNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed05 As System.Windows.Forms.Label
    Friend WithEvents lblKenMei As System.Windows.Forms.Label
    Friend WithEvents lblJigyo As System.Windows.Forms.Label
    Friend WithEvents lblTanto As System.Windows.Forms.Label
    Friend WithEvents lblTokskNm As System.Windows.Forms.Label
    Friend WithEvents lblBuka As System.Windows.Forms.Label
    Friend WithEvents txtHinNm As MiteRio.Ctl_GcColorText
    Friend WithEvents txtTokskCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblMark As System.Windows.Forms.Label
    Friend WithEvents lblTekiyo As System.Windows.Forms.Label
    Friend WithEvents lblNonyuNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed02 As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed06 As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed07 As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtInpman As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblShohin As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtBikou As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed08 As System.Windows.Forms.Label
    Friend WithEvents lblBiko As System.Windows.Forms.Label
    Friend WithEvents txtNonyuNm As MiteRio.Ctl_GcColorText
    Friend WithEvents lblToksk As System.Windows.Forms.Label
    Friend WithEvents lblInput As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed04 As System.Windows.Forms.Label
    Friend WithEvents grpJoken3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtKenmei As MiteRio.Ctl_GcColorText
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTokskNm As MiteRio.Ctl_GcColorText
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnKyouyu As System.Windows.Forms.Button
    Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelKyoyu As System.Windows.Forms.Panel
    Friend WithEvents grpJoken4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSokudenPreviewOn As MiteRio.Ctl_ColorCheck
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents radSurDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents radTankaDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents radTankaDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSurDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSurDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkInsatuOn_Syukko As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Syukko As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents radJurDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJurDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJurDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Ctl_ColorRadio16 As MiteRio.Ctl_ColorRadio
    Friend WithEvents Ctl_ColorRadio17 As MiteRio.Ctl_ColorRadio
    Friend WithEvents Ctl_ColorRadio18 As MiteRio.Ctl_ColorRadio
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Ctl_ColorRadio13 As MiteRio.Ctl_ColorRadio
    Friend WithEvents Ctl_ColorRadio14 As MiteRio.Ctl_ColorRadio
    Friend WithEvents Ctl_ColorRadio15 As MiteRio.Ctl_ColorRadio
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Ctl_ColorRadio4 As MiteRio.Ctl_ColorRadio
    Friend WithEvents Ctl_ColorRadio5 As MiteRio.Ctl_ColorRadio
    Friend WithEvents Ctl_ColorRadio6 As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkInjiHinNm2 As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkInjiHinCd As MiteRio.Ctl_ColorCheck
End Class
