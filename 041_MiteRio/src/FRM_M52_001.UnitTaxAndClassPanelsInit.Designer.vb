Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    ' メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    ' Windows フォーム デザイナーを使用して変更できます。  
    ' コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'txtTokskCd
        '
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(88, 22)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgInvalidCdClear = True
        Me.txtTokskCd.orgLabelNm1 = Nothing
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Me.lblTokskRm
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.Size = New System.Drawing.Size(129, 19)
        Me.txtTokskCd.TabIndex = 41
        Me.txtTokskCd.Text = "1234567"
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label54.ForeColor = System.Drawing.Color.Black
        Me.Label54.Location = New System.Drawing.Point(10, 70)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(79, 19)
        Me.Label54.TabIndex = 170
        Me.Label54.Text = "備考"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlKobetu5
        '
        Me.pnlKobetu5.Controls.Add(Me.txtYoteiSur)
        Me.pnlKobetu5.Controls.Add(Me.txtTukaCd)
        Me.pnlKobetu5.Controls.Add(Me.Label15)
        Me.pnlKobetu5.Controls.Add(Me.cboGenkaHou)
        Me.pnlKobetu5.Controls.Add(Me.Label33)
        Me.pnlKobetu5.Controls.Add(Me.cboTanaHou)
        Me.pnlKobetu5.Controls.Add(Me.Label23)
        Me.pnlKobetu5.Controls.Add(Me.cboKakerituYouhi)
        Me.pnlKobetu5.Controls.Add(Me.Label41)
        Me.pnlKobetu5.Controls.Add(Me.Label46)
        Me.pnlKobetu5.Controls.Add(Me.Label10)
        Me.pnlKobetu5.Controls.Add(Me.cboYoteiSurYouhi)
        Me.pnlKobetu5.Controls.Add(Me.Label12)
        Me.pnlKobetu5.Controls.Add(Me.Label42)
        Me.pnlKobetu5.Controls.Add(Me.cboKngHsuFl)
        Me.pnlKobetu5.Controls.Add(Me.cboKazeiSircd)
        Me.pnlKobetu5.Controls.Add(Me.Label21)
        Me.pnlKobetu5.Controls.Add(Me.cboKazeiUricd)
        Me.pnlKobetu5.Controls.Add(Me.Label52)
        Me.pnlKobetu5.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu5.Location = New System.Drawing.Point(0, 376)
        Me.pnlKobetu5.Name = "pnlKobetu5"
        Me.pnlKobetu5.Size = New System.Drawing.Size(725, 114)
        Me.pnlKobetu5.TabIndex = 175
        '
        'txtYoteiSur
        '
        Me.txtYoteiSur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtYoteiSur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtYoteiSur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtYoteiSur.HighlightText = True
        Me.txtYoteiSur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoteiSur.Location = New System.Drawing.Point(530, 78)
        Me.txtYoteiSur.Name = "txtYoteiSur"
        Me.txtYoteiSur.orgDisableArrowKeys = False
        Me.txtYoteiSur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.LeaveUnchanged
        Me.txtYoteiSur.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtYoteiSur.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtYoteiSur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.SpinButton1})
        Me.txtYoteiSur.Size = New System.Drawing.Size(128, 19)
        Me.txtYoteiSur.TabIndex = 40
        '
        'SpinButton1
        '
        Me.SpinButton1.Name = "SpinButton1"
        '
        'txtTukaCd
        '
        Me.txtTukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtTukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTukaCd.Format = "Aa9#"
        Me.txtTukaCd.HighlightText = True
        Me.txtTukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTukaCd.Location = New System.Drawing.Point(530, 12)
        Me.txtTukaCd.MaxLength = 3
        Me.txtTukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTukaCd.Name = "txtTukaCd"
        Me.txtTukaCd.orgInvalidCdClear = True
        Me.txtTukaCd.orgLabelNm1 = Nothing
        Me.txtTukaCd.orgLabelNm2 = Nothing
        Me.txtTukaCd.orgLabelRm = Nothing
        Me.txtTukaCd.orgNeedKeyDownSansyo = True
        Me.txtTukaCd.orgNeedValidCheck = True
        Me.txtTukaCd.orgNeedZaikoYou = False
        Me.txtTukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtTukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tuka
        Me.txtTukaCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTukaCd.TabIndex = 34
        Me.txtTukaCd.Text = "123"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(8, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(79, 19)
        Me.Label15.TabIndex = 88
        Me.Label15.Text = "課税区分"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboGenkaHou
        '
        Me.cboGenkaHou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboGenkaHou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboGenkaHou.DropDown.AllowResize = False
        Me.cboGenkaHou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGenkaHou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboGenkaHou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboGenkaHou.ListHeaderPane.Visible = False
        Me.cboGenkaHou.Location = New System.Drawing.Point(117, 56)
        Me.cboGenkaHou.Name = "cboGenkaHou"
        Me.cboGenkaHou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboGenkaHou.Size = New System.Drawing.Size(149, 19)
        Me.cboGenkaHou.TabIndex = 37
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(8, 56)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(110, 19)
        Me.Label33.TabIndex = 111
        Me.Label33.Text = "売上原価計算法"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboTanaHou
        '
        Me.cboTanaHou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTanaHou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTanaHou.DropDown.AllowResize = False
        Me.cboTanaHou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTanaHou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboTanaHou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTanaHou.ListHeaderPane.Visible = False
        Me.cboTanaHou.Location = New System.Drawing.Point(530, 56)
        Me.cboTanaHou.Name = "cboTanaHou"
        Me.cboTanaHou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTanaHou.Size = New System.Drawing.Size(149, 19)
        Me.cboTanaHou.TabIndex = 38
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(422, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(110, 19)
        Me.Label23.TabIndex = 109
        Me.Label23.Text = "棚卸評価法"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKakerituYouhi
        '
        Me.cboKakerituYouhi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKakerituYouhi.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKakerituYouhi.DropDown.AllowResize = False
        Me.cboKakerituYouhi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKakerituYouhi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKakerituYouhi.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKakerituYouhi.ListHeaderPane.Visible = False
        Me.cboKakerituYouhi.Location = New System.Drawing.Point(530, 34)
        Me.cboKakerituYouhi.Name = "cboKakerituYouhi"
        Me.cboKakerituYouhi.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKakerituYouhi.Size = New System.Drawing.Size(69, 19)
        Me.cboKakerituYouhi.TabIndex = 36
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.Location = New System.Drawing.Point(421, 12)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(110, 19)
        Me.Label41.TabIndex = 107
        Me.Label41.Text = "通貨"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Location = New System.Drawing.Point(422, 78)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(110, 19)
        Me.Label46.TabIndex = 85
        Me.Label46.Text = "償却予定数量"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(422, 34)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 19)
        Me.Label10.TabIndex = 107
        Me.Label10.Text = "掛率使用要否"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboYoteiSurYouhi
        '
        Me.cboYoteiSurYouhi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboYoteiSurYouhi.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboYoteiSurYouhi.DropDown.AllowResize = False
        Me.cboYoteiSurYouhi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYoteiSurYouhi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboYoteiSurYouhi.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboYoteiSurYouhi.ListHeaderPane.Visible = False
        Me.cboYoteiSurYouhi.Location = New System.Drawing.Point(132, 78)
        Me.cboYoteiSurYouhi.Name = "cboYoteiSurYouhi"
        Me.cboYoteiSurYouhi.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboYoteiSurYouhi.Size = New System.Drawing.Size(69, 19)
        Me.cboYoteiSurYouhi.TabIndex = 39
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(8, 34)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(110, 19)
        Me.Label12.TabIndex = 87
        Me.Label12.Text = "金額端数区分"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label42.ForeColor = System.Drawing.Color.Black
        Me.Label42.Location = New System.Drawing.Point(8, 78)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(124, 19)
        Me.Label42.TabIndex = 105
        Me.Label42.Text = "予定数量管理要否"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKngHsuFl
        '
        Me.cboKngHsuFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKngHsuFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKngHsuFl.DropDown.AllowResize = False
        Me.cboKngHsuFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKngHsuFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKngHsuFl.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKngHsuFl.ListHeaderPane.Visible = False
        Me.cboKngHsuFl.Location = New System.Drawing.Point(117, 34)
        Me.cboKngHsuFl.Name = "cboKngHsuFl"
        Me.cboKngHsuFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKngHsuFl.Size = New System.Drawing.Size(149, 19)
        Me.cboKngHsuFl.TabIndex = 35
        '
        'cboKazeiSircd
        '
        Me.cboKazeiSircd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKazeiSircd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKazeiSircd.DropDown.AllowResize = False
        Me.cboKazeiSircd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKazeiSircd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKazeiSircd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKazeiSircd.ListHeaderPane.Visible = False
        Me.cboKazeiSircd.Location = New System.Drawing.Point(235, 12)
        Me.cboKazeiSircd.Name = "cboKazeiSircd"
        Me.cboKazeiSircd.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKazeiSircd.Size = New System.Drawing.Size(63, 19)
        Me.cboKazeiSircd.TabIndex = 33
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(195, 12)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 19)
        Me.Label21.TabIndex = 93
        Me.Label21.Text = "仕入"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKazeiUricd
        '
        Me.cboKazeiUricd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKazeiUricd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKazeiUricd.DropDown.AllowResize = False
        Me.cboKazeiUricd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKazeiUricd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKazeiUricd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKazeiUricd.ListHeaderPane.Visible = False
        Me.cboKazeiUricd.Location = New System.Drawing.Point(129, 12)
        Me.cboKazeiUricd.Name = "cboKazeiUricd"
        Me.cboKazeiUricd.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKazeiUricd.Size = New System.Drawing.Size(62, 19)
        Me.cboKazeiUricd.TabIndex = 32
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label52.ForeColor = System.Drawing.Color.Black
        Me.Label52.Location = New System.Drawing.Point(89, 12)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(40, 19)
        Me.Label52.TabIndex = 88
        Me.Label52.Text = "売上"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlKobetu4_Kamoku
        '
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtBugyoKariHjo)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtYayoiKariHjo)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtBugyoKariKmk)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtYayoiKariKmk)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.chkKariHjoFl)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.Label55)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.Label53)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtDaijinKariKmk)
        Me.pnlKobetu4_Kamoku.Controls.Add(Me.txtDaijinKariHjo)
        Me.pnlKobetu4_Kamoku.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu4_Kamoku.Location = New System.Drawing.Point(0, 337)
        Me.pnlKobetu4_Kamoku.Name = "pnlKobetu4_Kamoku"
        Me.pnlKobetu4_Kamoku.Size = New System.Drawing.Size(725, 39)
        Me.pnlKobetu4_Kamoku.TabIndex = 174
        '
        'txtBugyoKariHjo
        '
        Me.txtBugyoKariHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBugyoKariHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBugyoKariHjo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtBugyoKariHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtBugyoKariHjo.DropDown.AllowDrop = False
        Me.txtBugyoKariHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBugyoKariHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBugyoKariHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBugyoKariHjo.HighlightText = True
        Me.txtBugyoKariHjo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBugyoKariHjo.Location = New System.Drawing.Point(496, 2)
        Me.txtBugyoKariHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBugyoKariHjo.Name = "txtBugyoKariHjo"
        Me.txtBugyoKariHjo.Size = New System.Drawing.Size(57, 19)
        Me.txtBugyoKariHjo.TabIndex = 4
        Me.txtBugyoKariHjo.Text = "1234"
        '
        'txtYayoiKariHjo
        '
        Me.txtYayoiKariHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtYayoiKariHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtYayoiKariHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYayoiKariHjo.DropDown.AllowDrop = False
        Me.txtYayoiKariHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtYayoiKariHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtYayoiKariHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtYayoiKariHjo.HighlightText = True
        Me.txtYayoiKariHjo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtYayoiKariHjo.Location = New System.Drawing.Point(496, 6)
        Me.txtYayoiKariHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtYayoiKariHjo.Name = "txtYayoiKariHjo"
        Me.txtYayoiKariHjo.Size = New System.Drawing.Size(199, 19)
        Me.txtYayoiKariHjo.TabIndex = 5
        Me.txtYayoiKariHjo.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫ"
        '
        'txtBugyoKariKmk
        '
        Me.txtBugyoKariKmk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBugyoKariKmk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBugyoKariKmk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtBugyoKariKmk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtBugyoKariKmk.DropDown.AllowDrop = False
        Me.txtBugyoKariKmk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBugyoKariKmk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBugyoKariKmk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBugyoKariKmk.HighlightText = True
        Me.txtBugyoKariKmk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBugyoKariKmk.Location = New System.Drawing.Point(89, 2)
        Me.txtBugyoKariKmk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBugyoKariKmk.Name = "txtBugyoKariKmk"
        Me.txtBugyoKariKmk.Size = New System.Drawing.Size(57, 19)
        Me.txtBugyoKariKmk.TabIndex = 1
        Me.txtBugyoKariKmk.Text = "1234"
        '
        'txtYayoiKariKmk
        '
        Me.txtYayoiKariKmk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtYayoiKariKmk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtYayoiKariKmk.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYayoiKariKmk.DropDown.AllowDrop = False
        Me.txtYayoiKariKmk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtYayoiKariKmk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtYayoiKariKmk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtYayoiKariKmk.HighlightText = True
        Me.txtYayoiKariKmk.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtYayoiKariKmk.Location = New System.Drawing.Point(90, 9)
        Me.txtYayoiKariKmk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtYayoiKariKmk.Name = "txtYayoiKariKmk"
        Me.txtYayoiKariKmk.Size = New System.Drawing.Size(199, 19)
        Me.txtYayoiKariKmk.TabIndex = 2
        Me.txtYayoiKariKmk.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫ"
        '
        'chkKariHjoFl
        '
        Me.chkKariHjoFl.AutoSize = True
        Me.chkKariHjoFl.Location = New System.Drawing.Point(411, 4)
        Me.chkKariHjoFl.Name = "chkKariHjoFl"
        Me.chkKariHjoFl.Size = New System.Drawing.Size(82, 17)
        Me.chkKariHjoFl.TabIndex = 3
        Me.chkKariHjoFl.Text = "使用する"
        Me.chkKariHjoFl.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label55.ForeColor = System.Drawing.Color.Black
        Me.Label55.Location = New System.Drawing.Point(329, 2)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(79, 19)
        Me.Label55.TabIndex = 124
        Me.Label55.Text = "補助科目"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label53.ForeColor = System.Drawing.Color.Black
        Me.Label53.Location = New System.Drawing.Point(10, 2)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(79, 19)
        Me.Label53.TabIndex = 124
        Me.Label53.Text = "借方科目"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDaijinKariKmk
        '
        Me.txtDaijinKariKmk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDaijinKariKmk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDaijinKariKmk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtDaijinKariKmk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDaijinKariKmk.DropDown.AllowDrop = False
        Me.txtDaijinKariKmk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDaijinKariKmk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDaijinKariKmk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDaijinKariKmk.HighlightText = True
        Me.txtDaijinKariKmk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDaijinKariKmk.Location = New System.Drawing.Point(89, 18)
        Me.txtDaijinKariKmk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDaijinKariKmk.Name = "txtDaijinKariKmk"
        Me.txtDaijinKariKmk.Size = New System.Drawing.Size(57, 19)
        Me.txtDaijinKariKmk.TabIndex = 1
        Me.txtDaijinKariKmk.Text = "1234"
        '
        'txtDaijinKariHjo
        '
        Me.txtDaijinKariHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDaijinKariHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDaijinKariHjo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtDaijinKariHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDaijinKariHjo.DropDown.AllowDrop = False
        Me.txtDaijinKariHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDaijinKariHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDaijinKariHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDaijinKariHjo.HighlightText = True
        Me.txtDaijinKariHjo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDaijinKariHjo.Location = New System.Drawing.Point(496, 17)
        Me.txtDaijinKariHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDaijinKariHjo.Name = "txtDaijinKariHjo"
        Me.txtDaijinKariHjo.Size = New System.Drawing.Size(57, 19)
        Me.txtDaijinKariHjo.TabIndex = 4
        Me.txtDaijinKariHjo.Text = "1234"
        '
        'pnlKobetu3
        '
        Me.pnlKobetu3.Controls.Add(Me.txtLeadTime)
        Me.pnlKobetu3.Controls.Add(Me.cboTankaFl)
        Me.pnlKobetu3.Controls.Add(Me.txtTaniJur)
        Me.pnlKobetu3.Controls.Add(Me.txtHiriSur)
        Me.pnlKobetu3.Controls.Add(Me.Label35)
        Me.pnlKobetu3.Controls.Add(Me.cboJurTaniNm)
        Me.pnlKobetu3.Controls.Add(Me.Label6)
        Me.pnlKobetu3.Controls.Add(Me.chkSyokeihiFl)
        Me.pnlKobetu3.Controls.Add(Me.Label48)
        Me.pnlKobetu3.Controls.Add(Me.Label7)
        Me.pnlKobetu3.Controls.Add(Me.Label38)
        Me.pnlKobetu3.Controls.Add(Me.lblSyokeihiTitle)
        Me.pnlKobetu3.Controls.Add(Me.lblTankaFl)
        Me.pnlKobetu3.Controls.Add(Me.Label37)
        Me.pnlKobetu3.Controls.Add(Me.txtHatuLotto)
        Me.pnlKobetu3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu3.Location = New System.Drawing.Point(0, 224)
        Me.pnlKobetu3.Name = "pnlKobetu3"
        Me.pnlKobetu3.Size = New System.Drawing.Size(725, 113)
        Me.pnlKobetu3.TabIndex = 173
        '
        'txtLeadTime
        '
        Me.txtLeadTime.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtLeadTime.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtLeadTime.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtLeadTime.HighlightText = True
        Me.txtLeadTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLeadTime.Location = New System.Drawing.Point(502, 9)
        Me.txtLeadTime.Name = "txtLeadTime"
        Me.txtLeadTime.orgDisableArrowKeys = False
        Me.txtLeadTime.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.LeaveUnchanged
        Me.txtLeadTime.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtLeadTime.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtLeadTime.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.SpinButton3})
        Me.txtLeadTime.Size = New System.Drawing.Size(63, 19)
        Me.txtLeadTime.TabIndex = 29
        Me.txtLeadTime.Value = New Decimal(New Integer() {1200, 0, 0, 0})
        '
        'SpinButton3
        '
        Me.SpinButton3.Name = "SpinButton3"
        '
        'cboTankaFl
        '
        Me.cboTankaFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTankaFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTankaFl.DropDown.AllowResize = False
        Me.cboTankaFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTankaFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboTankaFl.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTankaFl.ListHeaderPane.Visible = False
        Me.cboTankaFl.Location = New System.Drawing.Point(87, 53)
        Me.cboTankaFl.Name = "cboTankaFl"
        Me.cboTankaFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTankaFl.Size = New System.Drawing.Size(128, 19)
        Me.cboTankaFl.TabIndex = 32
        '
        'txtTaniJur
        '
        Me.txtTaniJur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTaniJur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtTaniJur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTaniJur.HighlightText = True
        Me.txtTaniJur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTaniJur.Location = New System.Drawing.Point(87, 9)
        Me.txtTaniJur.Name = "txtTaniJur"
        Me.txtTaniJur.orgDisableArrowKeys = False
        Me.txtTaniJur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.LeaveUnchanged
        Me.txtTaniJur.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtTaniJur.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTaniJur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton21})
        Me.txtTaniJur.Size = New System.Drawing.Size(128, 19)
        Me.txtTaniJur.TabIndex = 27
        '
        'DropDownButton21
        '
        Me.DropDownButton21.Name = "DropDownButton21"
        '
        'txtHiriSur
        '
        Me.txtHiriSur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHiriSur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHiriSur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHiriSur.HighlightText = True
        Me.txtHiriSur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHiriSur.Location = New System.Drawing.Point(87, 31)
        Me.txtHiriSur.Name = "txtHiriSur"
        Me.txtHiriSur.orgDisableArrowKeys = False
        Me.txtHiriSur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.LeaveUnchanged
        Me.txtHiriSur.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHiriSur.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHiriSur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.SpinButton2})
        Me.txtHiriSur.Size = New System.Drawing.Size(128, 19)
        Me.txtHiriSur.TabIndex = 30
        '
        'SpinButton2
        '
        Me.SpinButton2.Name = "SpinButton2"
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(10, 9)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(79, 19)
        Me.Label35.TabIndex = 129
        Me.Label35.Text = "単位重量"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboJurTaniNm
        '
        Me.cboJurTaniNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJurTaniNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJurTaniNm.DropDown.AllowResize = False
        Me.cboJurTaniNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJurTaniNm.HighlightText = True
        Me.cboJurTaniNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboJurTaniNm.ListHeaderPane.Visible = False
        Me.cboJurTaniNm.Location = New System.Drawing.Point(324, 9)
        Me.cboJurTaniNm.Name = "cboJurTaniNm"
        Me.cboJurTaniNm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJurTaniNm.Size = New System.Drawing.Size(55, 19)
        Me.cboJurTaniNm.TabIndex = 28
        Me.cboJurTaniNm.Text = "ＫＫ"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(425, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 19)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "ﾘｰﾄﾞﾀｲﾑ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkSyokeihiFl
        '
        Me.chkSyokeihiFl.AutoSize = True
        Me.chkSyokeihiFl.Location = New System.Drawing.Point(94, 93)
        Me.chkSyokeihiFl.Name = "chkSyokeihiFl"
        Me.chkSyokeihiFl.Size = New System.Drawing.Size(68, 17)
        Me.chkSyokeihiFl.TabIndex = 33
        Me.chkSyokeihiFl.Text = "諸経費"
        Me.chkSyokeihiFl.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(567, 12)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(21, 13)
        Me.Label48.TabIndex = 132
        Me.Label48.Text = "日"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(10, 31)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 19)
        Me.Label7.TabIndex = 85
        Me.Label7.Text = "標準入数"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(244, 9)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(82, 19)
        Me.Label38.TabIndex = 131
        Me.Label38.Text = "重量単位"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSyokeihiTitle
        '
        Me.lblSyokeihiTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSyokeihiTitle.ForeColor = System.Drawing.Color.Black
        Me.lblSyokeihiTitle.Location = New System.Drawing.Point(9, 91)
        Me.lblSyokeihiTitle.Name = "lblSyokeihiTitle"
        Me.lblSyokeihiTitle.Size = New System.Drawing.Size(79, 19)
        Me.lblSyokeihiTitle.TabIndex = 124
        Me.lblSyokeihiTitle.Text = "諸経費区分"
        Me.lblSyokeihiTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTankaFl
        '
        Me.lblTankaFl.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTankaFl.ForeColor = System.Drawing.Color.Black
        Me.lblTankaFl.Location = New System.Drawing.Point(10, 53)
        Me.lblTankaFl.Name = "lblTankaFl"
        Me.lblTankaFl.Size = New System.Drawing.Size(79, 19)
        Me.lblTankaFl.TabIndex = 113
        Me.lblTankaFl.Text = "単価区分"
        Me.lblTankaFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(246, 31)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(79, 19)
        Me.Label37.TabIndex = 151
        Me.Label37.Text = "発注ﾛｯﾄ"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHatuLotto
        '
        Me.txtHatuLotto.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHatuLotto.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHatuLotto.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHatuLotto.HighlightText = True
        Me.txtHatuLotto.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHatuLotto.Location = New System.Drawing.Point(324, 31)
        Me.txtHatuLotto.Name = "txtHatuLotto"
        Me.txtHatuLotto.orgDisableArrowKeys = False
        Me.txtHatuLotto.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.LeaveUnchanged
        Me.txtHatuLotto.orgMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtHatuLotto.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHatuLotto.Size = New System.Drawing.Size(55, 19)
        Me.txtHatuLotto.Spin.AllowSpin = False
        Me.txtHatuLotto.Spin.SpinOnKeys = False
        Me.txtHatuLotto.Spin.Wrap = False
        Me.txtHatuLotto.TabIndex = 31
        Me.txtHatuLotto.Value = New Decimal(New Integer() {99999, 0, 0, 0})
        '
        'pnlKobetu2
        '
        Me.pnlKobetu2.Controls.Add(Me.Label28)
        Me.pnlKobetu2.Controls.Add(Me.lblHinBnrNm1)
        Me.pnlKobetu2.Controls.Add(Me.txtHinBnrCd1)
        Me.pnlKobetu2.Controls.Add(Me.txtHinKbn5)
        Me.pnlKobetu2.Controls.Add(Me.Label9)
        Me.pnlKobetu2.Controls.Add(Me.txtHinBnrCd6)
        Me.pnlKobetu2.Controls.Add(Me.Label22)
        Me.pnlKobetu2.Controls.Add(Me.lblHinBnrNm6)
        Me.pnlKobetu2.Controls.Add(Me.Label36)
        Me.pnlKobetu2.Controls.Add(Me.txtHinBnrCd5)
        Me.pnlKobetu2.Controls.Add(Me.lblHinKbn1)
        Me.pnlKobetu2.Controls.Add(Me.lblHinBnrNm5)
        Me.pnlKobetu2.Controls.Add(Me.lblHinKbn2)
        Me.pnlKobetu2.Controls.Add(Me.txtHinBnrCd4)
        Me.pnlKobetu2.Controls.Add(Me.lblHinKbn3)
        Me.pnlKobetu2.Controls.Add(Me.lblHinBnrNm4)
        Me.pnlKobetu2.Controls.Add(Me.lblHinKbn4)
        Me.pnlKobetu2.Controls.Add(Me.txtHinBnrCd3)
        Me.pnlKobetu2.Controls.Add(Me.lblHinKbn5)
        Me.pnlKobetu2.Controls.Add(Me.lblHinBnrNm3)
        Me.pnlKobetu2.Controls.Add(Me.txtHinKbn1)
        Me.pnlKobetu2.Controls.Add(Me.txtHinBnrCd2)
        Me.pnlKobetu2.Controls.Add(Me.txtHinKbn2)
        Me.pnlKobetu2.Controls.Add(Me.lblHinBnrNm2)
        Me.pnlKobetu2.Controls.Add(Me.txtHinKbn3)
        Me.pnlKobetu2.Controls.Add(Me.txtHinKbn4)
        Me.pnlKobetu2.Controls.Add(Me.cboHinSyuCdHtu)
        Me.pnlKobetu2.Controls.Add(Me.Label29)
        Me.pnlKobetu2.Controls.Add(Me.cboHinSyuCdSir)
        Me.pnlKobetu2.Controls.Add(Me.Label30)
        Me.pnlKobetu2.Controls.Add(Me.cboHinSyuCdJyu)
        Me.pnlKobetu2.Controls.Add(Me.Label31)
        Me.pnlKobetu2.Controls.Add(Me.Label47)
        Me.pnlKobetu2.Controls.Add(Me.cboHinSyuCdUri)
        Me.pnlKobetu2.Controls.Add(Me.cboHinSyuCdPrd)
        Me.pnlKobetu2.Controls.Add(Me.Label32)
        Me.pnlKobetu2.Controls.Add(Me.cboHinSyuCdNsk)
        Me.pnlKobetu2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu2.Location = New System.Drawing.Point(0, 124)
        Me.pnlKobetu2.Name = "pnlKobetu2"
        Me.pnlKobetu2.Size = New System.Drawing.Size(725, 100)
        Me.pnlKobetu2.TabIndex = 172
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(9, 10)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(79, 19)
        Me.Label28.TabIndex = 87
        Me.Label28.Text = "商品分類"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm1
        '
        Me.lblHinBnrNm1.AutoSize = True
        Me.lblHinBnrNm1.Location = New System.Drawing.Point(141, 14)
        Me.lblHinBnrNm1.Name = "lblHinBnrNm1"
        Me.lblHinBnrNm1.Size = New System.Drawing.Size(147, 13)
        Me.lblHinBnrNm1.TabIndex = 66
        Me.lblHinBnrNm1.Text = "商品分類名１２３４５"
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd1.Format = "Aa9#"
        Me.txtHinBnrCd1.HighlightText = True
        Me.txtHinBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(88, 10)
        Me.txtHinBnrCd1.MaxLength = 4
        Me.txtHinBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd1.Name = "txtHinBnrCd1"
        Me.txtHinBnrCd1.orgInvalidCdClear = True
        Me.txtHinBnrCd1.orgLabelNm1 = Nothing
        Me.txtHinBnrCd1.orgLabelNm2 = Nothing
        Me.txtHinBnrCd1.orgLabelRm = Me.lblHinBnrNm1
        Me.txtHinBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd1.orgNeedValidCheck = True
        Me.txtHinBnrCd1.orgNeedZaikoYou = False
        Me.txtHinBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd1.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd1.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd1.TabIndex = 10
        Me.txtHinBnrCd1.Text = "1234"
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn5.DropDown.AllowDrop = False
        Me.txtHinKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn5.Format = "H"
        Me.txtHinKbn5.HighlightText = True
        Me.txtHinKbn5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn5.Location = New System.Drawing.Point(631, 54)
        Me.txtHinKbn5.MaxLength = 1
        Me.txtHinKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn5.TabIndex = 20
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(90, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 19)
        Me.Label9.TabIndex = 86
        Me.Label9.Text = "発注"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinBnrCd6
        '
        Me.txtHinBnrCd6.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd6.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd6.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd6.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd6.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd6.Format = "Aa9#"
        Me.txtHinBnrCd6.HighlightText = True
        Me.txtHinBnrCd6.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd6.Location = New System.Drawing.Point(564, 34)
        Me.txtHinBnrCd6.MaxLength = 4
        Me.txtHinBnrCd6.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd6.Name = "txtHinBnrCd6"
        Me.txtHinBnrCd6.orgInvalidCdClear = True
        Me.txtHinBnrCd6.orgLabelNm1 = Nothing
        Me.txtHinBnrCd6.orgLabelNm2 = Nothing
        Me.txtHinBnrCd6.orgLabelRm = Me.lblHinBnrNm6
        Me.txtHinBnrCd6.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd6.orgNeedValidCheck = True
        Me.txtHinBnrCd6.orgNeedZaikoYou = False
        Me.txtHinBnrCd6.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd6.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
        Me.txtHinBnrCd6.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd6.TabIndex = 15
        Me.txtHinBnrCd6.Text = "1234"
        '
        'lblHinBnrNm6
        '
        Me.lblHinBnrNm6.AutoSize = True
        Me.lblHinBnrNm6.Location = New System.Drawing.Point(619, 38)
        Me.lblHinBnrNm6.Name = "lblHinBnrNm6"
        Me.lblHinBnrNm6.Size = New System.Drawing.Size(147, 13)
        Me.lblHinBnrNm6.TabIndex = 167
        Me.lblHinBnrNm6.Text = "商品分類名１２３４５"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(9, 76)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(79, 19)
        Me.Label22.TabIndex = 87
        Me.Label22.Text = "商品種別"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(8, 54)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(79, 19)
        Me.Label36.TabIndex = 87
        Me.Label36.Text = "商品区分"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinBnrCd5
        '
        Me.txtHinBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd5.Format = "Aa9#"
        Me.txtHinBnrCd5.HighlightText = True
        Me.txtHinBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd5.Location = New System.Drawing.Point(324, 33)
        Me.txtHinBnrCd5.MaxLength = 4
        Me.txtHinBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd5.Name = "txtHinBnrCd5"
        Me.txtHinBnrCd5.orgInvalidCdClear = True
        Me.txtHinBnrCd5.orgLabelNm1 = Nothing
        Me.txtHinBnrCd5.orgLabelNm2 = Nothing
        Me.txtHinBnrCd5.orgLabelRm = Me.lblHinBnrNm5
        Me.txtHinBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd5.orgNeedValidCheck = True
        Me.txtHinBnrCd5.orgNeedZaikoYou = False
        Me.txtHinBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd5.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
        Me.txtHinBnrCd5.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd5.TabIndex = 14
        Me.txtHinBnrCd5.Text = "1234"
        '
        'lblHinBnrNm5
        '
        Me.lblHinBnrNm5.AutoSize = True
        Me.lblHinBnrNm5.Location = New System.Drawing.Point(379, 37)
        Me.lblHinBnrNm5.Name = "lblHinBnrNm5"
        Me.lblHinBnrNm5.Size = New System.Drawing.Size(147, 13)
        Me.lblHinBnrNm5.TabIndex = 165
        Me.lblHinBnrNm5.Text = "商品分類名１２３４５"
        '
        'lblHinKbn1
        '
        Me.lblHinKbn1.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn1.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn1.Location = New System.Drawing.Point(90, 53)
        Me.lblHinKbn1.Name = "lblHinKbn1"
        Me.lblHinKbn1.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn1.TabIndex = 87
        Me.lblHinKbn1.Text = "名称未設定"
        Me.lblHinKbn1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinKbn2
        '
        Me.lblHinKbn2.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn2.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn2.Location = New System.Drawing.Point(205, 53)
        Me.lblHinKbn2.Name = "lblHinKbn2"
        Me.lblHinKbn2.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn2.TabIndex = 87
        Me.lblHinKbn2.Text = "名称未設定"
        Me.lblHinKbn2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinBnrCd4
        '
        Me.txtHinBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
        Me.txtHinBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd4.Format = "Aa9#"
        Me.txtHinBnrCd4.HighlightText = True
        Me.txtHinBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd4.Location = New System.Drawing.Point(88, 32)
        Me.txtHinBnrCd4.MaxLength = 4
        Me.txtHinBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd4.Name = "txtHinBnrCd4"
        Me.txtHinBnrCd4.orgInvalidCdClear = True
        Me.txtHinBnrCd4.orgLabelNm1 = Nothing
        Me.txtHinBnrCd4.orgLabelNm2 = Nothing
        Me.txtHinBnrCd4.orgLabelRm = Me.lblHinBnrNm4
        Me.txtHinBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd4.orgNeedValidCheck = True
        Me.txtHinBnrCd4.orgNeedZaikoYou = False
        Me.txtHinBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn

    End Sub

End Class
