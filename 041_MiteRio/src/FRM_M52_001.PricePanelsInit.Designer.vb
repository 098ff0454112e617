Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()

        Me.txtItiranStr.TabIndex = 3
        Me.txtItiranStr.Text = "分類名"
        Me.txtItiranStr.Visible = False
        '
        'txtItiranCd
        '
        Me.txtItiranCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtItiranCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtItiranCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranCd.DropDown.AllowDrop = False
        Me.txtItiranCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranCd.Format = "Aa9"
        Me.txtItiranCd.HighlightText = True
        Me.txtItiranCd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtItiranCd.Location = New System.Drawing.Point(170, 5)
        Me.txtItiranCd.MaxLength = 4
        Me.txtItiranCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranCd.Name = "txtItiranCd"
        Me.txtItiranCd.Size = New System.Drawing.Size(75, 15)
        Me.txtItiranCd.TabIndex = 2
        Me.txtItiranCd.Text = "9999"
        Me.txtItiranCd.Visible = False
        '
        'txtItiranYayoiHjo
        '
        Me.txtItiranYayoiHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtItiranYayoiHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtItiranYayoiHjo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranYayoiHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranYayoiHjo.DropDown.AllowDrop = False
        Me.txtItiranYayoiHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranYayoiHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranYayoiHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranYayoiHjo.HighlightText = True
        Me.txtItiranYayoiHjo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtItiranYayoiHjo.Location = New System.Drawing.Point(442, 5)
        Me.txtItiranYayoiHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranYayoiHjo.Name = "txtItiranYayoiHjo"
        GcShortcut1.SetShortcuts(Me.txtItiranYayoiHjo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranYayoiHjo}, New String() {"SwitchDropDown"}))
        Me.txtItiranYayoiHjo.Size = New System.Drawing.Size(199, 19)
        Me.txtItiranYayoiHjo.TabIndex = 10
        Me.txtItiranYayoiHjo.Text = "弥生補助ＱＫＫＫＫＱＫＫ"
        '
        'txtItiranBugyoHjo
        '
        Me.txtItiranBugyoHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtItiranBugyoHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtItiranBugyoHjo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranBugyoHjo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranBugyoHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranBugyoHjo.DropDown.AllowDrop = False
        Me.txtItiranBugyoHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranBugyoHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranBugyoHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranBugyoHjo.HighlightText = True
        Me.txtItiranBugyoHjo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranBugyoHjo.Location = New System.Drawing.Point(440, 26)
        Me.txtItiranBugyoHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranBugyoHjo.Name = "txtItiranBugyoHjo"
        GcShortcut1.SetShortcuts(Me.txtItiranBugyoHjo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.txtItiranBugyoHjo}, New String() {"SwitchDropDown"}))
        Me.txtItiranBugyoHjo.Size = New System.Drawing.Size(57, 19)
        Me.txtItiranBugyoHjo.TabIndex = 11
        Me.txtItiranBugyoHjo.Text = "1234"
        '
        'txtItiranBugyoKmk
        '
        Me.txtItiranBugyoKmk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtItiranBugyoKmk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtItiranBugyoKmk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtItiranBugyoKmk.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranBugyoKmk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranBugyoKmk.DropDown.AllowDrop = False
        Me.txtItiranBugyoKmk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtItiranBugyoKmk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranBugyoKmk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtItiranBugyoKmk.HighlightText = True
        Me.txtItiranBugyoKmk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranBugyoKmk.Location = New System.Drawing.Point(503, 27)
        Me.txtItiranBugyoKmk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtItiranBugyoKmk.Name = "txtItiranBugyoKmk"
        Me.txtItiranBugyoKmk.Size = New System.Drawing.Size(57, 19)
        Me.txtItiranBugyoKmk.TabIndex = 11
        Me.txtItiranBugyoKmk.Text = "1234"
        '
        'pnlKobetu
        '
        Me.pnlKobetu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlKobetu.Controls.Add(Me.pnlKobetuBody)
        Me.pnlKobetu.Controls.Add(Me.Panel2)
        Me.pnlKobetu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlKobetu.Location = New System.Drawing.Point(32, 53)
        Me.pnlKobetu.Name = "pnlKobetu"
        Me.pnlKobetu.Size = New System.Drawing.Size(768, 437)
        Me.pnlKobetu.TabIndex = 0
        '
        'pnlKobetuBody
        '
        Me.pnlKobetuBody.AutoScroll = True
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu8)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu7)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu6)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu5)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu4_Kamoku)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu3)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu2)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu1)
        Me.pnlKobetuBody.Location = New System.Drawing.Point(5, 41)
        Me.pnlKobetuBody.Name = "pnlKobetuBody"
        Me.pnlKobetuBody.Size = New System.Drawing.Size(742, 391)
        Me.pnlKobetuBody.TabIndex = 1
        '
        'pnlKobetu8
        '
        Me.pnlKobetu8.Controls.Add(Me.Label18)
        Me.pnlKobetu8.Controls.Add(Me.lblInpman)
        Me.pnlKobetu8.Controls.Add(Me.lblCnter)
        Me.pnlKobetu8.Controls.Add(Me.lblMntYmd)
        Me.pnlKobetu8.Controls.Add(Me.Label24)
        Me.pnlKobetu8.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu8.Location = New System.Drawing.Point(0, 923)
        Me.pnlKobetu8.Name = "pnlKobetu8"
        Me.pnlKobetu8.Size = New System.Drawing.Size(725, 36)
        Me.pnlKobetu8.TabIndex = 178
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(25, 14)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 13)
        Me.Label18.TabIndex = 58
        Me.Label18.Text = "登録担当者"
        '
        'lblInpman
        '
        Me.lblInpman.AutoSize = True
        Me.lblInpman.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInpman.Location = New System.Drawing.Point(109, 14)
        Me.lblInpman.Name = "lblInpman"
        Me.lblInpman.Size = New System.Drawing.Size(77, 13)
        Me.lblInpman.TabIndex = 16
        Me.lblInpman.Text = "登録担当者"
        '
        'lblCnter
        '
        Me.lblCnter.AutoSize = True
        Me.lblCnter.Location = New System.Drawing.Point(222, 25)
        Me.lblCnter.Name = "lblCnter"
        Me.lblCnter.Size = New System.Drawing.Size(105, 13)
        Me.lblCnter.TabIndex = 133
        Me.lblCnter.Text = "更新回数非表示"
        Me.lblCnter.Visible = False
        '
        'lblMntYmd
        '
        Me.lblMntYmd.AutoSize = True
        Me.lblMntYmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMntYmd.Location = New System.Drawing.Point(293, 14)
        Me.lblMntYmd.Name = "lblMntYmd"
        Me.lblMntYmd.Size = New System.Drawing.Size(63, 13)
        Me.lblMntYmd.TabIndex = 54
        Me.lblMntYmd.Text = "更新日時"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(210, 14)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 13)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "更新日時"
        '
        'pnlKobetu7
        '
        Me.pnlKobetu7.Controls.Add(Me.txtGazoPath)
        Me.pnlKobetu7.Controls.Add(Me.btnGazoSansyo)
        Me.pnlKobetu7.Controls.Add(Me.picHinGazo)
        Me.pnlKobetu7.Controls.Add(Me.Label57)
        Me.pnlKobetu7.Controls.Add(Me.Panel7)
        Me.pnlKobetu7.Controls.Add(Me.Label50)
        Me.pnlKobetu7.Controls.Add(Me.txtHgenTnkNuki)
        Me.pnlKobetu7.Controls.Add(Me.txtHsirTnkKomi)
        Me.pnlKobetu7.Controls.Add(Me.txtHuriTnkNuki)
        Me.pnlKobetu7.Controls.Add(Me.txtUriTnk4_Komi)
        Me.pnlKobetu7.Controls.Add(Me.txtUriTnk3_Komi)
        Me.pnlKobetu7.Controls.Add(Me.txtUriTnk1_Nuki)
        Me.pnlKobetu7.Controls.Add(Me.txtUriTnk2_Komi)
        Me.pnlKobetu7.Controls.Add(Me.txtUriTnk2_Nuki)
        Me.pnlKobetu7.Controls.Add(Me.txtUriTnk1_Komi)
        Me.pnlKobetu7.Controls.Add(Me.txtUriTnk3_Nuki)
        Me.pnlKobetu7.Controls.Add(Me.Label67)
        Me.pnlKobetu7.Controls.Add(Me.Label73)
        Me.pnlKobetu7.Controls.Add(Me.txtUriTnk4_Nuki)
        Me.pnlKobetu7.Controls.Add(Me.txtHuriTnkKomi)
        Me.pnlKobetu7.Controls.Add(Me.Label45)
        Me.pnlKobetu7.Controls.Add(Me.Label69)
        Me.pnlKobetu7.Controls.Add(Me.txtHsirTnkNuki)
        Me.pnlKobetu7.Controls.Add(Me.Label70)
        Me.pnlKobetu7.Controls.Add(Me.Label72)
        Me.pnlKobetu7.Controls.Add(Me.Label11)
        Me.pnlKobetu7.Controls.Add(Me.Label8)
        Me.pnlKobetu7.Controls.Add(Me.Label71)
        Me.pnlKobetu7.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu7.Location = New System.Drawing.Point(0, 641)
        Me.pnlKobetu7.Name = "pnlKobetu7"
        Me.pnlKobetu7.Size = New System.Drawing.Size(725, 282)
        Me.pnlKobetu7.TabIndex = 177
        '
        'txtGazoPath
        '
        Me.txtGazoPath.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtGazoPath.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtGazoPath.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGazoPath.DropDown.AllowDrop = False
        Me.txtGazoPath.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGazoPath.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtGazoPath.HighlightText = True
        Me.txtGazoPath.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGazoPath.Location = New System.Drawing.Point(447, 231)
        Me.txtGazoPath.MaxLength = 200
        Me.txtGazoPath.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGazoPath.Name = "txtGazoPath"
        Me.txtGazoPath.Size = New System.Drawing.Size(220, 19)
        Me.txtGazoPath.TabIndex = 58
        Me.txtGazoPath.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'btnGazoSansyo
        '
        Me.btnGazoSansyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnGazoSansyo.ForeColor = System.Drawing.Color.White
        Me.btnGazoSansyo.Location = New System.Drawing.Point(667, 231)
        Me.btnGazoSansyo.Name = "btnGazoSansyo"
        Me.btnGazoSansyo.Size = New System.Drawing.Size(55, 20)
        Me.btnGazoSansyo.TabIndex = 184
        Me.btnGazoSansyo.TabStop = False
        Me.btnGazoSansyo.Text = "参照"
        Me.btnGazoSansyo.UseVisualStyleBackColor = False
        '
        'picHinGazo
        '
        Me.picHinGazo.BackColor = System.Drawing.Color.Gray
        Me.picHinGazo.Location = New System.Drawing.Point(447, 23)
        Me.picHinGazo.Name = "picHinGazo"
        Me.picHinGazo.Size = New System.Drawing.Size(220, 208)
        Me.picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picHinGazo.TabIndex = 186
        Me.picHinGazo.TabStop = False
        Me.picHinGazo.WaitOnLoad = True
        '
        'Label57
        '
        Me.Label57.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label57.ForeColor = System.Drawing.Color.Black
        Me.Label57.Location = New System.Drawing.Point(447, 3)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(79, 19)
        Me.Label57.TabIndex = 185
        Me.Label57.Text = "画像"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.lblCaseTanka)
        Me.Panel7.Controls.Add(Me.txtHsirCaseTnkKomi)
        Me.Panel7.Controls.Add(Me.txtHgenCaseTnkNuki)
        Me.Panel7.Controls.Add(Me.lblEndsCaseTnkKomi)
        Me.Panel7.Controls.Add(Me.txtHuriCaseTnkNuki)
        Me.Panel7.Controls.Add(Me.lblEndsCaseTnkNuki)
        Me.Panel7.Controls.Add(Me.txtHuriCaseTnkKomi)
        Me.Panel7.Controls.Add(Me.lblEnduCaseDay)
        Me.Panel7.Controls.Add(Me.lblEnduCaseTnkKomi)
        Me.Panel7.Controls.Add(Me.lblCaseKomi)
        Me.Panel7.Controls.Add(Me.txtHsirCaseTnkNuki)
        Me.Panel7.Controls.Add(Me.lblEndsCaseDay)
        Me.Panel7.Controls.Add(Me.lblEnduCaseTnkNuki)
        Me.Panel7.Controls.Add(Me.lblCaseNuki)
        Me.Panel7.Controls.Add(Me.txtHgenCaseTnkKomi)
        Me.Panel7.Location = New System.Drawing.Point(10, 3)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(79, 31)
        Me.Panel7.TabIndex = 150
        Me.Panel7.Visible = False
        '
        'lblCaseTanka
        '
        Me.lblCaseTanka.BackColor = System.Drawing.Color.OliveDrab
        Me.lblCaseTanka.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCaseTanka.ForeColor = System.Drawing.Color.White
        Me.lblCaseTanka.Location = New System.Drawing.Point(-15, -1)
        Me.lblCaseTanka.Name = "lblCaseTanka"
        Me.lblCaseTanka.Size = New System.Drawing.Size(284, 18)
        Me.lblCaseTanka.TabIndex = 154
        Me.lblCaseTanka.Text = "ケース単価"
        Me.lblCaseTanka.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtHsirCaseTnkKomi
        '
        Me.txtHsirCaseTnkKomi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHsirCaseTnkKomi.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHsirCaseTnkKomi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHsirCaseTnkKomi.HighlightText = True
        Me.txtHsirCaseTnkKomi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHsirCaseTnkKomi.Location = New System.Drawing.Point(135, 162)
        Me.txtHsirCaseTnkKomi.Name = "txtHsirCaseTnkKomi"
        Me.txtHsirCaseTnkKomi.orgDisableArrowKeys = False
        Me.txtHsirCaseTnkKomi.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHsirCaseTnkKomi.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHsirCaseTnkKomi.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHsirCaseTnkKomi.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton20})
        Me.txtHsirCaseTnkKomi.Size = New System.Drawing.Size(128, 19)
        Me.txtHsirCaseTnkKomi.TabIndex = 151
        '
        'DropDownButton20
        '
        Me.DropDownButton20.Name = "DropDownButton20"
        '
        'txtHgenCaseTnkNuki
        '
        Me.txtHgenCaseTnkNuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHgenCaseTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHgenCaseTnkNuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHgenCaseTnkNuki.HighlightText = True
        Me.txtHgenCaseTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHgenCaseTnkNuki.Location = New System.Drawing.Point(-7, 36)
        Me.txtHgenCaseTnkNuki.Name = "txtHgenCaseTnkNuki"
        Me.txtHgenCaseTnkNuki.orgDisableArrowKeys = False
        Me.txtHgenCaseTnkNuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHgenCaseTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHgenCaseTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHgenCaseTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton15})
        Me.txtHgenCaseTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtHgenCaseTnkNuki.TabIndex = 146
        '
        'DropDownButton15
        '
        Me.DropDownButton15.Name = "DropDownButton15"
        '
        'lblEndsCaseTnkKomi
        '
        Me.lblEndsCaseTnkKomi.Location = New System.Drawing.Point(133, 251)
        Me.lblEndsCaseTnkKomi.Name = "lblEndsCaseTnkKomi"
        Me.lblEndsCaseTnkKomi.Size = New System.Drawing.Size(127, 15)
        Me.lblEndsCaseTnkKomi.TabIndex = 160
        Me.lblEndsCaseTnkKomi.Text = "999,999,999,999"
        Me.lblEndsCaseTnkKomi.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtHuriCaseTnkNuki
        '
        Me.txtHuriCaseTnkNuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHuriCaseTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHuriCaseTnkNuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHuriCaseTnkNuki.HighlightText = True
        Me.txtHuriCaseTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHuriCaseTnkNuki.Location = New System.Drawing.Point(-7, 57)
        Me.txtHuriCaseTnkNuki.Name = "txtHuriCaseTnkNuki"
        Me.txtHuriCaseTnkNuki.orgDisableArrowKeys = False
        Me.txtHuriCaseTnkNuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHuriCaseTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHuriCaseTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHuriCaseTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton17})
        Me.txtHuriCaseTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtHuriCaseTnkNuki.TabIndex = 147
        '
        'DropDownButton17
        '
        Me.DropDownButton17.Name = "DropDownButton17"
        '
        'lblEndsCaseTnkNuki
        '
        Me.lblEndsCaseTnkNuki.Location = New System.Drawing.Point(-9, 251)
        Me.lblEndsCaseTnkNuki.Name = "lblEndsCaseTnkNuki"
        Me.lblEndsCaseTnkNuki.Size = New System.Drawing.Size(127, 15)
        Me.lblEndsCaseTnkNuki.TabIndex = 159
        Me.lblEndsCaseTnkNuki.Text = "999,999,999,999"
        Me.lblEndsCaseTnkNuki.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtHuriCaseTnkKomi
        '
        Me.txtHuriCaseTnkKomi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHuriCaseTnkKomi.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHuriCaseTnkKomi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHuriCaseTnkKomi.HighlightText = True
        Me.txtHuriCaseTnkKomi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHuriCaseTnkKomi.Location = New System.Drawing.Point(135, 57)
        Me.txtHuriCaseTnkKomi.Name = "txtHuriCaseTnkKomi"
        Me.txtHuriCaseTnkKomi.orgDisableArrowKeys = False
        Me.txtHuriCaseTnkKomi.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHuriCaseTnkKomi.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHuriCaseTnkKomi.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHuriCaseTnkKomi.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton18})
        Me.txtHuriCaseTnkKomi.Size = New System.Drawing.Size(128, 19)
        Me.txtHuriCaseTnkKomi.TabIndex = 150
        '
        'DropDownButton18
        '
        Me.DropDownButton18.Name = "DropDownButton18"
        '
        'lblEnduCaseDay
        '
        Me.lblEnduCaseDay.AutoSize = True
        Me.lblEnduCaseDay.Location = New System.Drawing.Point(-13, 191)
        Me.lblEnduCaseDay.Name = "lblEnduCaseDay"
        Me.lblEnduCaseDay.Size = New System.Drawing.Size(77, 13)
        Me.lblEnduCaseDay.TabIndex = 155
        Me.lblEnduCaseDay.Text = "9999/99/99"
        '
        'lblEnduCaseTnkKomi
        '
        Me.lblEnduCaseTnkKomi.Location = New System.Drawing.Point(133, 208)
        Me.lblEnduCaseTnkKomi.Name = "lblEnduCaseTnkKomi"
        Me.lblEnduCaseTnkKomi.Size = New System.Drawing.Size(127, 15)
        Me.lblEnduCaseTnkKomi.TabIndex = 158
        Me.lblEnduCaseTnkKomi.Text = "999,999,999,999"
        Me.lblEnduCaseTnkKomi.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCaseKomi
        '
        Me.lblCaseKomi.AutoSize = True
        Me.lblCaseKomi.Location = New System.Drawing.Point(174, 20)
        Me.lblCaseKomi.Name = "lblCaseKomi"
        Me.lblCaseKomi.Size = New System.Drawing.Size(35, 13)
        Me.lblCaseKomi.TabIndex = 153
        Me.lblCaseKomi.Text = "税込"
        '
        'txtHsirCaseTnkNuki
        '
        Me.txtHsirCaseTnkNuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHsirCaseTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHsirCaseTnkNuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHsirCaseTnkNuki.HighlightText = True
        Me.txtHsirCaseTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHsirCaseTnkNuki.Location = New System.Drawing.Point(-7, 162)
        Me.txtHsirCaseTnkNuki.Name = "txtHsirCaseTnkNuki"
        Me.txtHsirCaseTnkNuki.orgDisableArrowKeys = False
        Me.txtHsirCaseTnkNuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHsirCaseTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHsirCaseTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHsirCaseTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton19})
        Me.txtHsirCaseTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtHsirCaseTnkNuki.TabIndex = 148
        '
        'DropDownButton19
        '
        Me.DropDownButton19.Name = "DropDownButton19"
        '
        'lblEndsCaseDay
        '
        Me.lblEndsCaseDay.AutoSize = True
        Me.lblEndsCaseDay.Location = New System.Drawing.Point(-13, 234)
        Me.lblEndsCaseDay.Name = "lblEndsCaseDay"
        Me.lblEndsCaseDay.Size = New System.Drawing.Size(77, 13)
        Me.lblEndsCaseDay.TabIndex = 156
        Me.lblEndsCaseDay.Text = "9999/99/99"
        '
        'lblEnduCaseTnkNuki
        '
        Me.lblEnduCaseTnkNuki.Location = New System.Drawing.Point(-9, 208)
        Me.lblEnduCaseTnkNuki.Name = "lblEnduCaseTnkNuki"
        Me.lblEnduCaseTnkNuki.Size = New System.Drawing.Size(127, 15)
        Me.lblEnduCaseTnkNuki.TabIndex = 157
        Me.lblEnduCaseTnkNuki.Text = "999,999,999,999"
        Me.lblEnduCaseTnkNuki.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCaseNuki
        '
        Me.lblCaseNuki.AutoSize = True
        Me.lblCaseNuki.Location = New System.Drawing.Point(38, 20)
        Me.lblCaseNuki.Name = "lblCaseNuki"
        Me.lblCaseNuki.Size = New System.Drawing.Size(35, 13)
        Me.lblCaseNuki.TabIndex = 152
        Me.lblCaseNuki.Text = "税抜"
        '
        'txtHgenCaseTnkKomi
        '
        Me.txtHgenCaseTnkKomi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHgenCaseTnkKomi.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHgenCaseTnkKomi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHgenCaseTnkKomi.HighlightText = True
        Me.txtHgenCaseTnkKomi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHgenCaseTnkKomi.Location = New System.Drawing.Point(135, 36)
        Me.txtHgenCaseTnkKomi.Name = "txtHgenCaseTnkKomi"
        Me.txtHgenCaseTnkKomi.orgDisableArrowKeys = False
        Me.txtHgenCaseTnkKomi.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHgenCaseTnkKomi.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHgenCaseTnkKomi.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHgenCaseTnkKomi.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton16})
        Me.txtHgenCaseTnkKomi.Size = New System.Drawing.Size(128, 19)
        Me.txtHgenCaseTnkKomi.TabIndex = 149
        '
        'DropDownButton16
        '
        Me.DropDownButton16.Name = "DropDownButton16"
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.OliveDrab
        Me.Label50.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label50.ForeColor = System.Drawing.Color.White
        Me.Label50.Location = New System.Drawing.Point(132, 3)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(284, 18)
        Me.Label50.TabIndex = 122
        Me.Label50.Text = "数量単価"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtHgenTnkNuki
        '
        Me.txtHgenTnkNuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHgenTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHgenTnkNuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHgenTnkNuki.HighlightText = True
        Me.txtHgenTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHgenTnkNuki.Location = New System.Drawing.Point(138, 40)
        Me.txtHgenTnkNuki.Name = "txtHgenTnkNuki"
        Me.txtHgenTnkNuki.orgDisableArrowKeys = False
        Me.txtHgenTnkNuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHgenTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHgenTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHgenTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtHgenTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtHgenTnkNuki.TabIndex = 44
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'txtHsirTnkKomi
        '
        Me.txtHsirTnkKomi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHsirTnkKomi.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHsirTnkKomi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHsirTnkKomi.HighlightText = True
        Me.txtHsirTnkKomi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHsirTnkKomi.Location = New System.Drawing.Point(280, 166)
        Me.txtHsirTnkKomi.Name = "txtHsirTnkKomi"
        Me.txtHsirTnkKomi.orgDisableArrowKeys = False
        Me.txtHsirTnkKomi.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHsirTnkKomi.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHsirTnkKomi.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHsirTnkKomi.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton14})
        Me.txtHsirTnkKomi.Size = New System.Drawing.Size(128, 19)
        Me.txtHsirTnkKomi.TabIndex = 57
        '
        'DropDownButton14
        '
        Me.DropDownButton14.Name = "DropDownButton14"
        '
        'txtHuriTnkNuki
        '
        Me.txtHuriTnkNuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHuriTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHuriTnkNuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHuriTnkNuki.HighlightText = True
        Me.txtHuriTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHuriTnkNuki.Location = New System.Drawing.Point(138, 61)
        Me.txtHuriTnkNuki.Name = "txtHuriTnkNuki"
        Me.txtHuriTnkNuki.orgDisableArrowKeys = False
        Me.txtHuriTnkNuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHuriTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHuriTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHuriTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtHuriTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtHuriTnkNuki.TabIndex = 45
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'txtUriTnk4_Komi
        '
        Me.txtUriTnk4_Komi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtUriTnk4_Komi.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUriTnk4_Komi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriTnk4_Komi.HighlightText = True
        Me.txtUriTnk4_Komi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriTnk4_Komi.Location = New System.Drawing.Point(280, 145)
        Me.txtUriTnk4_Komi.Name = "txtUriTnk4_Komi"
        Me.txtUriTnk4_Komi.orgDisableArrowKeys = False
        Me.txtUriTnk4_Komi.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtUriTnk4_Komi.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtUriTnk4_Komi.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUriTnk4_Komi.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton13})
        Me.txtUriTnk4_Komi.Size = New System.Drawing.Size(128, 19)
        Me.txtUriTnk4_Komi.TabIndex = 56
        '
        'DropDownButton13
        '
        Me.DropDownButton13.Name = "DropDownButton13"
        '
        'txtUriTnk3_Komi
        '
        Me.txtUriTnk3_Komi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtUriTnk3_Komi.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUriTnk3_Komi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriTnk3_Komi.HighlightText = True
        Me.txtUriTnk3_Komi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriTnk3_Komi.Location = New System.Drawing.Point(280, 124)
        Me.txtUriTnk3_Komi.Name = "txtUriTnk3_Komi"
        Me.txtUriTnk3_Komi.orgDisableArrowKeys = False
        Me.txtUriTnk3_Komi.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtUriTnk3_Komi.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtUriTnk3_Komi.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUriTnk3_Komi.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtUriTnk3_Komi.Size = New System.Drawing.Size(128, 19)
        Me.txtUriTnk3_Komi.TabIndex = 55
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'txtUriTnk1_Nuki
        '
        Me.txtUriTnk1_Nuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtUriTnk1_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUriTnk1_Nuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriTnk1_Nuki.HighlightText = True
        Me.txtUriTnk1_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriTnk1_Nuki.Location = New System.Drawing.Point(138, 82)
        Me.txtUriTnk1_Nuki.Name = "txtUriTnk1_Nuki"
        Me.txtUriTnk1_Nuki.orgDisableArrowKeys = False
        Me.txtUriTnk1_Nuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtUriTnk1_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtUriTnk1_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUriTnk1_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtUriTnk1_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtUriTnk1_Nuki.TabIndex = 46
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'txtUriTnk2_Komi
        '
        Me.txtUriTnk2_Komi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtUriTnk2_Komi.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUriTnk2_Komi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriTnk2_Komi.HighlightText = True
        Me.txtUriTnk2_Komi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriTnk2_Komi.Location = New System.Drawing.Point(280, 103)
        Me.txtUriTnk2_Komi.Name = "txtUriTnk2_Komi"
        Me.txtUriTnk2_Komi.orgDisableArrowKeys = False
        Me.txtUriTnk2_Komi.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtUriTnk2_Komi.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtUriTnk2_Komi.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUriTnk2_Komi.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtUriTnk2_Komi.Size = New System.Drawing.Size(128, 19)
        Me.txtUriTnk2_Komi.TabIndex = 54
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'txtUriTnk2_Nuki
        '
        Me.txtUriTnk2_Nuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtUriTnk2_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUriTnk2_Nuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriTnk2_Nuki.HighlightText = True
        Me.txtUriTnk2_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriTnk2_Nuki.Location = New System.Drawing.Point(138, 103)
        Me.txtUriTnk2_Nuki.Name = "txtUriTnk2_Nuki"
        Me.txtUriTnk2_Nuki.orgDisableArrowKeys = False
        Me.txtUriTnk2_Nuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtUriTnk2_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtUriTnk2_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUriTnk2_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtUriTnk2_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtUriTnk2_Nuki.TabIndex = 47
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'txtUriTnk1_Komi
        '
        Me.txtUriTnk1_Komi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtUriTnk1_Komi.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUriTnk1_Komi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriTnk1_Komi.HighlightText = True
        Me.txtUriTnk1_Komi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriTnk1_Komi.Location = New System.Drawing.Point(280, 82)
        Me.txtUriTnk1_Komi.Name = "txtUriTnk1_Komi"
        Me.txtUriTnk1_Komi.orgDisableArrowKeys = False
        Me.txtUriTnk1_Komi.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtUriTnk1_Komi.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtUriTnk1_Komi.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUriTnk1_Komi.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton10})
        Me.txtUriTnk1_Komi.Size = New System.Drawing.Size(128, 19)
        Me.txtUriTnk1_Komi.TabIndex = 53
        '
        'DropDownButton10
        '
        Me.DropDownButton10.Name = "DropDownButton10"
        '
        'txtUriTnk3_Nuki
        '
        Me.txtUriTnk3_Nuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtUriTnk3_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUriTnk3_Nuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriTnk3_Nuki.HighlightText = True
        Me.txtUriTnk3_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriTnk3_Nuki.Location = New System.Drawing.Point(138, 124)
        Me.txtUriTnk3_Nuki.Name = "txtUriTnk3_Nuki"
        Me.txtUriTnk3_Nuki.orgDisableArrowKeys = False
        Me.txtUriTnk3_Nuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtUriTnk3_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtUriTnk3_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUriTnk3_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtUriTnk3_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtUriTnk3_Nuki.TabIndex = 48
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'Label67
        '
        Me.Label67.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label67.ForeColor = System.Drawing.Color.Black
        Me.Label67.Location = New System.Drawing.Point(7, 61)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(132, 19)
        Me.Label67.TabIndex = 147
        Me.Label67.Text = "標準売上単価"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label73
        '
        Me.Label73.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label73.ForeColor = System.Drawing.Color.Black
        Me.Label73.Location = New System.Drawing.Point(7, 166)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(132, 19)
        Me.Label73.TabIndex = 149
        Me.Label73.Text = "標準仕入単価"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtUriTnk4_Nuki
        '
        Me.txtUriTnk4_Nuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtUriTnk4_Nuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtUriTnk4_Nuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUriTnk4_Nuki.HighlightText = True
        Me.txtUriTnk4_Nuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUriTnk4_Nuki.Location = New System.Drawing.Point(138, 145)
        Me.txtUriTnk4_Nuki.Name = "txtUriTnk4_Nuki"
        Me.txtUriTnk4_Nuki.orgDisableArrowKeys = False
        Me.txtUriTnk4_Nuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtUriTnk4_Nuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtUriTnk4_Nuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUriTnk4_Nuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtUriTnk4_Nuki.Size = New System.Drawing.Size(128, 19)
        Me.txtUriTnk4_Nuki.TabIndex = 49
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'txtHuriTnkKomi
        '
        Me.txtHuriTnkKomi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHuriTnkKomi.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHuriTnkKomi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHuriTnkKomi.HighlightText = True
        Me.txtHuriTnkKomi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHuriTnkKomi.Location = New System.Drawing.Point(280, 61)
        Me.txtHuriTnkKomi.Name = "txtHuriTnkKomi"
        Me.txtHuriTnkKomi.orgDisableArrowKeys = False
        Me.txtHuriTnkKomi.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHuriTnkKomi.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHuriTnkKomi.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHuriTnkKomi.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtHuriTnkKomi.Size = New System.Drawing.Size(128, 19)
        Me.txtHuriTnkKomi.TabIndex = 52
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label45.ForeColor = System.Drawing.Color.Black
        Me.Label45.Location = New System.Drawing.Point(7, 40)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(132, 19)
        Me.Label45.TabIndex = 87
        Me.Label45.Text = "標準原価単価"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label69.ForeColor = System.Drawing.Color.Black
        Me.Label69.Location = New System.Drawing.Point(7, 82)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(132, 19)
        Me.Label69.TabIndex = 149
        Me.Label69.Text = "売上単価１"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHsirTnkNuki
        '
        Me.txtHsirTnkNuki.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHsirTnkNuki.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHsirTnkNuki.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHsirTnkNuki.HighlightText = True
        Me.txtHsirTnkNuki.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHsirTnkNuki.Location = New System.Drawing.Point(138, 166)
        Me.txtHsirTnkNuki.Name = "txtHsirTnkNuki"
        Me.txtHsirTnkNuki.orgDisableArrowKeys = False
        Me.txtHsirTnkNuki.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Cancel
        Me.txtHsirTnkNuki.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHsirTnkNuki.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHsirTnkNuki.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtHsirTnkNuki.Size = New System.Drawing.Size(128, 19)
        Me.txtHsirTnkNuki.TabIndex = 50
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label70.ForeColor = System.Drawing.Color.Black
        Me.Label70.Location = New System.Drawing.Point(7, 103)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(132, 19)
        Me.Label70.TabIndex = 149
        Me.Label70.Text = "売上単価２"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label72
        '
        Me.Label72.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label72.ForeColor = System.Drawing.Color.Black
        Me.Label72.Location = New System.Drawing.Point(7, 145)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(132, 19)
        Me.Label72.TabIndex = 149
        Me.Label72.Text = "売上単価４"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(326, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 13)
        Me.Label11.TabIndex = 105
        Me.Label11.Text = "税込"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(180, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 104
        Me.Label8.Text = "税抜"
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label71.ForeColor = System.Drawing.Color.Black
        Me.Label71.Location = New System.Drawing.Point(7, 124)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(132, 19)
        Me.Label71.TabIndex = 149
        Me.Label71.Text = "売上単価３"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlKobetu6
        '
        Me.pnlKobetu6.Controls.Add(Me.txtBikou3)
        Me.pnlKobetu6.Controls.Add(Me.txtBikou2)
        Me.pnlKobetu6.Controls.Add(Me.Label40)
        Me.pnlKobetu6.Controls.Add(Me.Label39)
        Me.pnlKobetu6.Controls.Add(Me.Label20)
        Me.pnlKobetu6.Controls.Add(Me.Label34)
        Me.pnlKobetu6.Controls.Add(Me.txtSirskCd)
        Me.pnlKobetu6.Controls.Add(Me.lblTokskRm)
        Me.pnlKobetu6.Controls.Add(Me.txtBikou)
        Me.pnlKobetu6.Controls.Add(Me.txtTokskCd)
        Me.pnlKobetu6.Controls.Add(Me.lblSirskRm)
        Me.pnlKobetu6.Controls.Add(Me.Label54)
        Me.pnlKobetu6.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu6.Location = New System.Drawing.Point(0, 490)
        Me.pnlKobetu6.Name = "pnlKobetu6"
        Me.pnlKobetu6.Size = New System.Drawing.Size(725, 151)
        Me.pnlKobetu6.TabIndex = 176
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(9, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(79, 19)
        Me.Label20.TabIndex = 124
        Me.Label20.Text = "得意先"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(9, 44)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(79, 19)
        Me.Label34.TabIndex = 125
        Me.Label34.Text = "仕入先"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSirskCd
        '
        Me.txtSirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskCd.Format = "Aa9#"
        Me.txtSirskCd.HighlightText = True
        Me.txtSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskCd.Location = New System.Drawing.Point(88, 44)
        Me.txtSirskCd.MaxLength = 14
        Me.txtSirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskCd.Name = "txtSirskCd"
        Me.txtSirskCd.orgInvalidCdClear = True
        Me.txtSirskCd.orgLabelNm1 = Nothing
        Me.txtSirskCd.orgLabelNm2 = Nothing
        Me.txtSirskCd.orgLabelRm = Me.lblSirskRm
        Me.txtSirskCd.orgNeedKeyDownSansyo = True
        Me.txtSirskCd.orgNeedValidCheck = True
        Me.txtSirskCd.orgNeedZaikoYou = False
        Me.txtSirskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtSirskCd.Size = New System.Drawing.Size(129, 19)
        Me.txtSirskCd.TabIndex = 42
        Me.txtSirskCd.Text = "1234567"
        '
        'lblSirskRm
        '
        Me.lblSirskRm.AutoSize = True
        Me.lblSirskRm.Location = New System.Drawing.Point(223, 47)
        Me.lblSirskRm.Name = "lblSirskRm"
        Me.lblSirskRm.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskRm.TabIndex = 127
        Me.lblSirskRm.Text = "仕入先略名"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.AutoSize = True
        Me.lblTokskRm.Location = New System.Drawing.Point(223, 25)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskRm.TabIndex = 126
        Me.lblTokskRm.Text = "得意先略名６７８９０"
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.DropDown.AllowDrop = False
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(88, 70)
        Me.txtBikou.MaxLength = 200
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(651, 19)
        Me.txtBikou.TabIndex = 43
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
    End Sub

End Class
