<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ApproverSettingsForm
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
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField3 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField3 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ApproverSettingsForm))
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFirstApproverSub = New System.Windows.Forms.Label()
        Me.lblFirstApproverMain = New System.Windows.Forms.Label()
        Me.lblEndApproverSub = New System.Windows.Forms.Label()
        Me.lblEndApproverMain = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblTanNm = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblErrMsg = New System.Windows.Forms.Label()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.btnFukusya = New System.Windows.Forms.RadioButton()
        Me.chkEndApprovalFl = New MiteRio.Ctl_ColorCheck()
        Me.chkFirstApprovalFl = New MiteRio.Ctl_ColorCheck()
        Me.chkNotApprovalFl = New MiteRio.Ctl_ColorCheck()
        Me.txtEndApproverSub = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtEndApproverMain = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtEndApprovalKin = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtFirstApproverSub = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtFirstApproverMain = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtFirstApprovalKin = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtNotApprovalKin = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        CType(Me.txtEndApproverSub, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEndApproverMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEndApprovalKin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFirstApproverSub, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFirstApproverMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFirstApprovalKin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNotApprovalKin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label2.Location = New System.Drawing.Point(324, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(163, 20)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = " "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(486, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 20)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = " "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFirstApproverSub
        '
        Me.lblFirstApproverSub.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblFirstApproverSub.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFirstApproverSub.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.lblFirstApproverSub.Location = New System.Drawing.Point(554, 79)
        Me.lblFirstApproverSub.Name = "lblFirstApproverSub"
        Me.lblFirstApproverSub.Size = New System.Drawing.Size(96, 20)
        Me.lblFirstApproverSub.TabIndex = 65
        Me.lblFirstApproverSub.Text = "大阪太郎"
        Me.lblFirstApproverSub.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFirstApproverMain
        '
        Me.lblFirstApproverMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblFirstApproverMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFirstApproverMain.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.lblFirstApproverMain.Location = New System.Drawing.Point(392, 79)
        Me.lblFirstApproverMain.Name = "lblFirstApproverMain"
        Me.lblFirstApproverMain.Size = New System.Drawing.Size(95, 20)
        Me.lblFirstApproverMain.TabIndex = 64
        Me.lblFirstApproverMain.Text = "大阪太郎"
        Me.lblFirstApproverMain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEndApproverSub
        '
        Me.lblEndApproverSub.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblEndApproverSub.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEndApproverSub.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.lblEndApproverSub.Location = New System.Drawing.Point(554, 98)
        Me.lblEndApproverSub.Name = "lblEndApproverSub"
        Me.lblEndApproverSub.Size = New System.Drawing.Size(96, 20)
        Me.lblEndApproverSub.TabIndex = 71
        Me.lblEndApproverSub.Text = "大阪太郎"
        Me.lblEndApproverSub.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEndApproverMain
        '
        Me.lblEndApproverMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblEndApproverMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEndApproverMain.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.lblEndApproverMain.Location = New System.Drawing.Point(392, 98)
        Me.lblEndApproverMain.Name = "lblEndApproverMain"
        Me.lblEndApproverMain.Size = New System.Drawing.Size(95, 20)
        Me.lblEndApproverMain.TabIndex = 70
        Me.lblEndApproverMain.Text = "大阪太郎"
        Me.lblEndApproverMain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label7.Location = New System.Drawing.Point(324, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(163, 20)
        Me.Label7.TabIndex = 72
        Me.Label7.Text = "承認者"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label8.Location = New System.Drawing.Point(486, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(164, 20)
        Me.Label8.TabIndex = 73
        Me.Label8.Text = "代理承認者"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label9.Location = New System.Drawing.Point(153, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(172, 20)
        Me.Label9.TabIndex = 74
        Me.Label9.Text = "伝票合計金額(税抜)以下"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label10.Location = New System.Drawing.Point(111, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 20)
        Me.Label10.TabIndex = 75
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label11.Location = New System.Drawing.Point(111, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 20)
        Me.Label11.TabIndex = 77
        Me.Label11.Text = "承認"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.White
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label12.Location = New System.Drawing.Point(111, 79)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 20)
        Me.Label12.TabIndex = 78
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label13.Location = New System.Drawing.Point(111, 98)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 20)
        Me.Label13.TabIndex = 80
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label14.Location = New System.Drawing.Point(10, 12)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(102, 21)
        Me.Label14.TabIndex = 82
        Me.Label14.Text = "担当者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanNm
        '
        Me.lblTanNm.AutoSize = True
        Me.lblTanNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.lblTanNm.Location = New System.Drawing.Point(118, 15)
        Me.lblTanNm.Name = "lblTanNm"
        Me.lblTanNm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanNm.TabIndex = 84
        Me.lblTanNm.Text = "東京一郎"
        '
        'btnClose
        '
        Me.btnClose.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(558, 186)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(95, 27)
        Me.btnClose.TabIndex = 12
        Me.btnClose.Tag = ""
        Me.btnClose.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(359, 186)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(95, 27)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Tag = ""
        Me.btnOK.Text = "OK(F5)"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label15.Location = New System.Drawing.Point(10, 41)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(102, 20)
        Me.Label15.TabIndex = 87
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label17.Location = New System.Drawing.Point(10, 60)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 20)
        Me.Label17.TabIndex = 88
        Me.Label17.Text = "承認なし"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label18.Location = New System.Drawing.Point(10, 79)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(102, 20)
        Me.Label18.TabIndex = 89
        Me.Label18.Text = "承認レベル1"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label19.Location = New System.Drawing.Point(10, 98)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(102, 20)
        Me.Label19.TabIndex = 90
        Me.Label19.Text = "承認レベル2"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Enabled = False
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Label3.Location = New System.Drawing.Point(307, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 20)
        Me.Label3.TabIndex = 91
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblErrMsg
        '
        Me.lblErrMsg.AutoSize = True
        Me.lblErrMsg.Location = New System.Drawing.Point(11, 131)
        Me.lblErrMsg.Name = "lblErrMsg"
        Me.lblErrMsg.Size = New System.Drawing.Size(249, 13)
        Me.lblErrMsg.TabIndex = 92
        Me.lblErrMsg.Text = "※未承認の伝票が残っている場合は変更できません"
        '
        'lblSetumei
        '
        Me.lblSetumei.Location = New System.Drawing.Point(12, 156)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(617, 27)
        Me.lblSetumei.TabIndex = 93
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFukusya
        '
        Me.btnFukusya.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnFukusya.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnFukusya.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnFukusya.ForeColor = System.Drawing.Color.White
        Me.btnFukusya.Location = New System.Drawing.Point(460, 186)
        Me.btnFukusya.Name = "btnFukusya"
        Me.btnFukusya.Size = New System.Drawing.Size(95, 27)
        Me.btnFukusya.TabIndex = 11
        Me.btnFukusya.Tag = ""
        Me.btnFukusya.Text = "複写(F11)"
        Me.btnFukusya.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnFukusya.UseVisualStyleBackColor = False
        '
        'chkEndApprovalFl
        '
        Me.chkEndApprovalFl.AutoSize = True
        Me.chkEndApprovalFl.Enabled = False
        Me.chkEndApprovalFl.Location = New System.Drawing.Point(125, 102)
        Me.chkEndApprovalFl.Name = "chkEndApprovalFl"
        Me.chkEndApprovalFl.Size = New System.Drawing.Size(15, 14)
        Me.chkEndApprovalFl.TabIndex = 6
        Me.chkEndApprovalFl.UseVisualStyleBackColor = True
        Me.chkEndApprovalFl.Visible = False
        '
        'chkFirstApprovalFl
        '
        Me.chkFirstApprovalFl.AutoSize = True
        Me.chkFirstApprovalFl.Location = New System.Drawing.Point(125, 82)
        Me.chkFirstApprovalFl.Name = "chkFirstApprovalFl"
        Me.chkFirstApprovalFl.Size = New System.Drawing.Size(15, 14)
        Me.chkFirstApprovalFl.TabIndex = 2
        Me.chkFirstApprovalFl.UseVisualStyleBackColor = True
        '
        'chkNotApprovalFl
        '
        Me.chkNotApprovalFl.AutoSize = True
        Me.chkNotApprovalFl.Location = New System.Drawing.Point(125, 63)
        Me.chkNotApprovalFl.Name = "chkNotApprovalFl"
        Me.chkNotApprovalFl.Size = New System.Drawing.Size(15, 14)
        Me.chkNotApprovalFl.TabIndex = 0
        Me.chkNotApprovalFl.UseVisualStyleBackColor = True
        '
        'txtEndApproverSub
        '
        Me.txtEndApproverSub.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtEndApproverSub.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtEndApproverSub.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEndApproverSub.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEndApproverSub.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtEndApproverSub.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtEndApproverSub.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtEndApproverSub.Format = "Aa9#"
        Me.txtEndApproverSub.HighlightText = True
        Me.txtEndApproverSub.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndApproverSub.Location = New System.Drawing.Point(486, 98)
        Me.txtEndApproverSub.MaxLength = 4
        Me.txtEndApproverSub.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEndApproverSub.Name = "txtEndApproverSub"
        Me.txtEndApproverSub.orgInvalidCdClear = True
        Me.txtEndApproverSub.orgLabelNm1 = Me.lblEndApproverSub
        Me.txtEndApproverSub.orgLabelNm2 = Nothing
        Me.txtEndApproverSub.orgLabelRm = Nothing
        Me.txtEndApproverSub.orgNeedKeyDownSansyo = True
        Me.txtEndApproverSub.orgNeedValidCheck = True
        Me.txtEndApproverSub.orgNeedZaikoYou = False
        Me.txtEndApproverSub.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtEndApproverSub.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtEndApproverSub.Size = New System.Drawing.Size(69, 20)
        Me.txtEndApproverSub.TabIndex = 9
        Me.txtEndApproverSub.Text = "1234"
        '
        'txtEndApproverMain
        '
        Me.txtEndApproverMain.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtEndApproverMain.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtEndApproverMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEndApproverMain.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEndApproverMain.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtEndApproverMain.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtEndApproverMain.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtEndApproverMain.Format = "Aa9#"
        Me.txtEndApproverMain.HighlightText = True
        Me.txtEndApproverMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndApproverMain.Location = New System.Drawing.Point(324, 98)
        Me.txtEndApproverMain.MaxLength = 4
        Me.txtEndApproverMain.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEndApproverMain.Name = "txtEndApproverMain"
        Me.txtEndApproverMain.orgInvalidCdClear = True
        Me.txtEndApproverMain.orgLabelNm1 = Me.lblEndApproverMain
        Me.txtEndApproverMain.orgLabelNm2 = Nothing
        Me.txtEndApproverMain.orgLabelRm = Nothing
        Me.txtEndApproverMain.orgNeedKeyDownSansyo = True
        Me.txtEndApproverMain.orgNeedValidCheck = True
        Me.txtEndApproverMain.orgNeedZaikoYou = False
        Me.txtEndApproverMain.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtEndApproverMain.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtEndApproverMain.Size = New System.Drawing.Size(69, 20)
        Me.txtEndApproverMain.TabIndex = 8
        Me.txtEndApproverMain.Text = "1234"
        '
        'txtEndApprovalKin
        '
        Me.txtEndApprovalKin.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtEndApprovalKin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEndApprovalKin.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtEndApprovalKin.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 3, 0}
        Me.txtEndApprovalKin.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.txtEndApprovalKin.Enabled = False
        Me.txtEndApprovalKin.Fields.DecimalPart.MaxDigits = 0
        Me.txtEndApprovalKin.Fields.IntegerPart.GroupSizes = New Integer() {0}
        Me.txtEndApprovalKin.Fields.IntegerPart.MaxDigits = 12
        Me.txtEndApprovalKin.Fields.IntegerPart.MinDigits = 1
        Me.txtEndApprovalKin.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtEndApprovalKin.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.txtEndApprovalKin.HighlightText = True
        Me.txtEndApprovalKin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndApprovalKin.Location = New System.Drawing.Point(153, 98)
        Me.txtEndApprovalKin.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtEndApprovalKin.Name = "txtEndApprovalKin"
        Me.txtEndApprovalKin.orgDisableArrowKeys = False
        Me.txtEndApprovalKin.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtEndApprovalKin.orgMaxValue = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.txtEndApprovalKin.orgMinValue = New Decimal(New Integer() {-727379969, 232, 0, -2147483648})
        Me.txtEndApprovalKin.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtEndApprovalKin.Size = New System.Drawing.Size(155, 20)
        Me.txtEndApprovalKin.Spin.AllowSpin = False
        Me.txtEndApprovalKin.TabIndex = 7
        Me.txtEndApprovalKin.Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        Me.DropDownButton2.Visible = CType(0, GrapeCity.Win.Editors.ButtonVisibility)
        '
        'txtFirstApproverSub
        '
        Me.txtFirstApproverSub.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFirstApproverSub.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFirstApproverSub.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstApproverSub.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFirstApproverSub.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtFirstApproverSub.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFirstApproverSub.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFirstApproverSub.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFirstApproverSub.Format = "Aa9#"
        Me.txtFirstApproverSub.HighlightText = True
        Me.txtFirstApproverSub.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFirstApproverSub.Location = New System.Drawing.Point(486, 79)
        Me.txtFirstApproverSub.MaxLength = 4
        Me.txtFirstApproverSub.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFirstApproverSub.Name = "txtFirstApproverSub"
        Me.txtFirstApproverSub.orgInvalidCdClear = True
        Me.txtFirstApproverSub.orgLabelNm1 = Me.lblFirstApproverSub
        Me.txtFirstApproverSub.orgLabelNm2 = Nothing
        Me.txtFirstApproverSub.orgLabelRm = Nothing
        Me.txtFirstApproverSub.orgNeedKeyDownSansyo = True
        Me.txtFirstApproverSub.orgNeedValidCheck = True
        Me.txtFirstApproverSub.orgNeedZaikoYou = False
        Me.txtFirstApproverSub.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtFirstApproverSub.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtFirstApproverSub.Size = New System.Drawing.Size(69, 20)
        Me.txtFirstApproverSub.TabIndex = 5
        Me.txtFirstApproverSub.Text = "1234"
        '
        'txtFirstApproverMain
        '
        Me.txtFirstApproverMain.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFirstApproverMain.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFirstApproverMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstApproverMain.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFirstApproverMain.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtFirstApproverMain.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFirstApproverMain.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFirstApproverMain.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtFirstApproverMain.Format = "Aa9#"
        Me.txtFirstApproverMain.HighlightText = True
        Me.txtFirstApproverMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFirstApproverMain.Location = New System.Drawing.Point(324, 79)
        Me.txtFirstApproverMain.MaxLength = 4
        Me.txtFirstApproverMain.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFirstApproverMain.Name = "txtFirstApproverMain"
        Me.txtFirstApproverMain.orgInvalidCdClear = True
        Me.txtFirstApproverMain.orgLabelNm1 = Me.lblFirstApproverMain
        Me.txtFirstApproverMain.orgLabelNm2 = Nothing
        Me.txtFirstApproverMain.orgLabelRm = Nothing
        Me.txtFirstApproverMain.orgNeedKeyDownSansyo = True
        Me.txtFirstApproverMain.orgNeedValidCheck = True
        Me.txtFirstApproverMain.orgNeedZaikoYou = False
        Me.txtFirstApproverMain.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtFirstApproverMain.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtFirstApproverMain.Size = New System.Drawing.Size(69, 20)
        Me.txtFirstApproverMain.TabIndex = 4
        Me.txtFirstApproverMain.Text = "1234"
        '
        'txtFirstApprovalKin
        '
        Me.txtFirstApprovalKin.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFirstApprovalKin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstApprovalKin.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtFirstApprovalKin.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        NumberIntegerPartDisplayField2.GroupSizes = New Integer() {3, 3, 3, 0}
        Me.txtFirstApprovalKin.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2})
        Me.txtFirstApprovalKin.Fields.DecimalPart.MaxDigits = 0
        Me.txtFirstApprovalKin.Fields.IntegerPart.GroupSizes = New Integer() {0}
        Me.txtFirstApprovalKin.Fields.IntegerPart.MaxDigits = 12
        Me.txtFirstApprovalKin.Fields.IntegerPart.MinDigits = 1
        Me.txtFirstApprovalKin.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFirstApprovalKin.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.txtFirstApprovalKin.HighlightText = True
        Me.txtFirstApprovalKin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFirstApprovalKin.Location = New System.Drawing.Point(153, 79)
        Me.txtFirstApprovalKin.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtFirstApprovalKin.Name = "txtFirstApprovalKin"
        Me.txtFirstApprovalKin.orgDisableArrowKeys = False
        Me.txtFirstApprovalKin.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtFirstApprovalKin.orgMaxValue = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.txtFirstApprovalKin.orgMinValue = New Decimal(New Integer() {-727379969, 232, 0, -2147483648})
        Me.txtFirstApprovalKin.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtFirstApprovalKin.Size = New System.Drawing.Size(172, 20)
        Me.txtFirstApprovalKin.Spin.AllowSpin = False
        Me.txtFirstApprovalKin.TabIndex = 3
        Me.txtFirstApprovalKin.Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'txtNotApprovalKin
        '
        Me.txtNotApprovalKin.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtNotApprovalKin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNotApprovalKin.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtNotApprovalKin.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        NumberIntegerPartDisplayField3.GroupSizes = New Integer() {3, 3, 3, 0}
        Me.txtNotApprovalKin.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField3, NumberIntegerPartDisplayField3})
        Me.txtNotApprovalKin.Fields.DecimalPart.MaxDigits = 0
        Me.txtNotApprovalKin.Fields.IntegerPart.GroupSizes = New Integer() {0}
        Me.txtNotApprovalKin.Fields.IntegerPart.MaxDigits = 12
        Me.txtNotApprovalKin.Fields.IntegerPart.MinDigits = 1
        Me.txtNotApprovalKin.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtNotApprovalKin.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.txtNotApprovalKin.HighlightText = True
        Me.txtNotApprovalKin.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNotApprovalKin.Location = New System.Drawing.Point(153, 60)
        Me.txtNotApprovalKin.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtNotApprovalKin.Name = "txtNotApprovalKin"
        Me.txtNotApprovalKin.orgDisableArrowKeys = False
        Me.txtNotApprovalKin.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtNotApprovalKin.orgMaxValue = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.txtNotApprovalKin.orgMinValue = New Decimal(New Integer() {-727379969, 232, 0, -2147483648})
        Me.txtNotApprovalKin.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtNotApprovalKin.Size = New System.Drawing.Size(172, 20)
        Me.txtNotApprovalKin.Spin.AllowSpin = False
        Me.txtNotApprovalKin.TabIndex = 1
        Me.txtNotApprovalKin.Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'ApproverSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(660, 225)
        Me.Controls.Add(Me.btnFukusya)
        Me.Controls.Add(Me.lblSetumei)
        Me.Controls.Add(Me.lblErrMsg)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblTanNm)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.chkEndApprovalFl)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.chkFirstApprovalFl)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.chkNotApprovalFl)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblEndApproverSub)
        Me.Controls.Add(Me.lblEndApproverMain)
        Me.Controls.Add(Me.txtEndApproverSub)
        Me.Controls.Add(Me.txtEndApproverMain)
        Me.Controls.Add(Me.txtEndApprovalKin)
        Me.Controls.Add(Me.lblFirstApproverSub)
        Me.Controls.Add(Me.lblFirstApproverMain)
        Me.Controls.Add(Me.txtFirstApproverSub)
        Me.Controls.Add(Me.txtFirstApproverMain)
        Me.Controls.Add(Me.txtFirstApprovalKin)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtNotApprovalKin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ApproverSettingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "担当者登録－承認設定"
        CType(Me.txtEndApproverSub, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEndApproverMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEndApprovalKin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFirstApproverSub, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFirstApproverMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFirstApprovalKin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNotApprovalKin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtNotApprovalKin As Ctl_GcColorNum
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblFirstApproverSub As Label
    Friend WithEvents lblFirstApproverMain As Label
    Friend WithEvents txtFirstApproverSub As Ctl_GcCdBox
    Friend WithEvents txtFirstApproverMain As Ctl_GcCdBox
    Friend WithEvents txtFirstApprovalKin As Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblEndApproverSub As Label
    Friend WithEvents lblEndApproverMain As Label
    Friend WithEvents txtEndApproverSub As Ctl_GcCdBox
    Friend WithEvents txtEndApproverMain As Ctl_GcCdBox
    Friend WithEvents txtEndApprovalKin As Ctl_GcColorNum
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents chkNotApprovalFl As Ctl_ColorCheck
    Friend WithEvents Label11 As Label
    Friend WithEvents chkFirstApprovalFl As Ctl_ColorCheck
    Friend WithEvents Label12 As Label
    Friend WithEvents chkEndApprovalFl As Ctl_ColorCheck
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents lblTanNm As Label
    Friend WithEvents btnClose As RadioButton
    Friend WithEvents btnOK As RadioButton
    Friend WithEvents Label15 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblErrMsg As Label
    Friend WithEvents lblSetumei As Label
    Friend WithEvents btnFukusya As RadioButton
End Class
