Partial Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'インストラクション:  コードの修正は以下のプロシージャを使用して行ってください。 
    'コード  エディタを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Me.lblMntYmd.Location = New System.Drawing.Point(281, 24)
        Me.lblMntYmd.Name = "lblMntYmd"
        Me.lblMntYmd.Size = New System.Drawing.Size(140, 13)
        Me.lblMntYmd.TabIndex = 54
        Me.lblMntYmd.Text = "9999/99/99 99:99:99"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(198, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 13)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "更新日時"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label36)
        Me.Panel7.Controls.Add(Me.lblTikuRm)
        Me.Panel7.Controls.Add(Me.txtTikuCd)
        Me.Panel7.Controls.Add(Me.lblSirskBnrNm1)
        Me.Panel7.Controls.Add(Me.txtSirskBnrCd1)
        Me.Panel7.Controls.Add(Me.lblSirskBnrNm2)
        Me.Panel7.Controls.Add(Me.txtSirskBnrCd2)
        Me.Panel7.Controls.Add(Me.lblSirskBnrNm3)
        Me.Panel7.Controls.Add(Me.txtSirskBnrCd3)
        Me.Panel7.Controls.Add(Me.lblSirskBnrNm4)
        Me.Panel7.Controls.Add(Me.txtSirskBnrCd4)
        Me.Panel7.Controls.Add(Me.lblSirskBnrNm5)
        Me.Panel7.Controls.Add(Me.txtSirskBnrCd5)
        Me.Panel7.Controls.Add(Me.Label13)
        Me.Panel7.Controls.Add(Me.Label28)
        Me.Panel7.Controls.Add(Me.lblSirskKbn1)
        Me.Panel7.Controls.Add(Me.lblSirskKbn2)
        Me.Panel7.Controls.Add(Me.lblSirskKbn3)
        Me.Panel7.Controls.Add(Me.lblSirskKbn4)
        Me.Panel7.Controls.Add(Me.lblSirskKbn5)
        Me.Panel7.Controls.Add(Me.txtSirskKbn1)
        Me.Panel7.Controls.Add(Me.txtSirskKbn2)
        Me.Panel7.Controls.Add(Me.txtSirskKbn3)
        Me.Panel7.Controls.Add(Me.txtSirskKbn4)
        Me.Panel7.Controls.Add(Me.txtSirskKbn5)
        Me.Panel7.Controls.Add(Me.Label16)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 904)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(765, 181)
        Me.Panel7.TabIndex = 5
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(9, 7)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(95, 19)
        Me.Label36.TabIndex = 87
        Me.Label36.Text = "仕入先区分"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTikuRm
        '
        Me.lblTikuRm.AutoSize = True
        Me.lblTikuRm.Location = New System.Drawing.Point(169, 137)
        Me.lblTikuRm.Name = "lblTikuRm"
        Me.lblTikuRm.Size = New System.Drawing.Size(49, 13)
        Me.lblTikuRm.TabIndex = 41
        Me.lblTikuRm.Text = "地区名"
        '
        'txtTikuCd
        '
        Me.txtTikuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtTikuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTikuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTikuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtTikuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTikuCd.Format = "Aa9#"
        Me.txtTikuCd.HighlightText = True
        Me.txtTikuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTikuCd.Location = New System.Drawing.Point(104, 134)
        Me.txtTikuCd.MaxLength = 4
        Me.txtTikuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTikuCd.Name = "txtTikuCd"
        Me.txtTikuCd.orgInvalidCdClear = True
        Me.txtTikuCd.orgLabelNm1 = Nothing
        Me.txtTikuCd.orgLabelNm2 = Nothing
        Me.txtTikuCd.orgLabelRm = Me.lblTikuRm
        Me.txtTikuCd.orgNeedKeyDownSansyo = True
        Me.txtTikuCd.orgNeedValidCheck = True
        Me.txtTikuCd.orgNeedZaikoYou = False
        Me.txtTikuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTikuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tiku
        Me.txtTikuCd.Size = New System.Drawing.Size(60, 19)
        Me.txtTikuCd.TabIndex = 31
        Me.txtTikuCd.Text = "1234"
        '
        'lblSirskBnrNm1
        '
        Me.lblSirskBnrNm1.AutoSize = True
        Me.lblSirskBnrNm1.Location = New System.Drawing.Point(169, 32)
        Me.lblSirskBnrNm1.Name = "lblSirskBnrNm1"
        Me.lblSirskBnrNm1.Size = New System.Drawing.Size(147, 13)
        Me.lblSirskBnrNm1.TabIndex = 66
        Me.lblSirskBnrNm1.Text = "仕入先分類６７８９０"
        '
        'txtSirskBnrCd1
        '
        Me.txtSirskBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskBnrCd1.Format = "Aa9#"
        Me.txtSirskBnrCd1.HighlightText = True
        Me.txtSirskBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskBnrCd1.Location = New System.Drawing.Point(104, 29)
        Me.txtSirskBnrCd1.MaxLength = 4
        Me.txtSirskBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskBnrCd1.Name = "txtSirskBnrCd1"
        Me.txtSirskBnrCd1.orgInvalidCdClear = True
        Me.txtSirskBnrCd1.orgLabelNm1 = Nothing
        Me.txtSirskBnrCd1.orgLabelNm2 = Nothing
        Me.txtSirskBnrCd1.orgLabelRm = Me.lblSirskBnrNm1
        Me.txtSirskBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtSirskBnrCd1.orgNeedValidCheck = True
        Me.txtSirskBnrCd1.orgNeedZaikoYou = False
        Me.txtSirskBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskBnrCd1.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.SirskBnr1
        Me.txtSirskBnrCd1.Size = New System.Drawing.Size(60, 19)
        Me.txtSirskBnrCd1.TabIndex = 26
        Me.txtSirskBnrCd1.Text = "1234"
        '
        'lblSirskBnrNm2
        '
        Me.lblSirskBnrNm2.AutoSize = True
        Me.lblSirskBnrNm2.Location = New System.Drawing.Point(169, 53)
        Me.lblSirskBnrNm2.Name = "lblSirskBnrNm2"
        Me.lblSirskBnrNm2.Size = New System.Drawing.Size(147, 13)
        Me.lblSirskBnrNm2.TabIndex = 66
        Me.lblSirskBnrNm2.Text = "仕入先分類６７８９０"
        '
        'txtSirskBnrCd2
        '
        Me.txtSirskBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskBnrCd2.Format = "Aa9#"
        Me.txtSirskBnrCd2.HighlightText = True
        Me.txtSirskBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskBnrCd2.Location = New System.Drawing.Point(104, 50)
        Me.txtSirskBnrCd2.MaxLength = 4
        Me.txtSirskBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskBnrCd2.Name = "txtSirskBnrCd2"
        Me.txtSirskBnrCd2.orgInvalidCdClear = True
        Me.txtSirskBnrCd2.orgLabelNm1 = Nothing
        Me.txtSirskBnrCd2.orgLabelNm2 = Nothing
        Me.txtSirskBnrCd2.orgLabelRm = Me.lblSirskBnrNm2
        Me.txtSirskBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtSirskBnrCd2.orgNeedValidCheck = True
        Me.txtSirskBnrCd2.orgNeedZaikoYou = False
        Me.txtSirskBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskBnrCd2.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.SirskBnr2
        Me.txtSirskBnrCd2.Size = New System.Drawing.Size(60, 19)
        Me.txtSirskBnrCd2.TabIndex = 27
        Me.txtSirskBnrCd2.Text = "1234"
        '
        'lblSirskBnrNm3
        '
        Me.lblSirskBnrNm3.AutoSize = True
        Me.lblSirskBnrNm3.Location = New System.Drawing.Point(169, 74)
        Me.lblSirskBnrNm3.Name = "lblSirskBnrNm3"
        Me.lblSirskBnrNm3.Size = New System.Drawing.Size(147, 13)
        Me.lblSirskBnrNm3.TabIndex = 66
        Me.lblSirskBnrNm3.Text = "仕入先分類６７８９０"
        '
        'txtSirskBnrCd3
        '
        Me.txtSirskBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskBnrCd3.Format = "Aa9#"
        Me.txtSirskBnrCd3.HighlightText = True
        Me.txtSirskBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskBnrCd3.Location = New System.Drawing.Point(104, 71)
        Me.txtSirskBnrCd3.MaxLength = 4
        Me.txtSirskBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskBnrCd3.Name = "txtSirskBnrCd3"
        Me.txtSirskBnrCd3.orgInvalidCdClear = True
        Me.txtSirskBnrCd3.orgLabelNm1 = Nothing
        Me.txtSirskBnrCd3.orgLabelNm2 = Nothing
        Me.txtSirskBnrCd3.orgLabelRm = Me.lblSirskBnrNm3
        Me.txtSirskBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtSirskBnrCd3.orgNeedValidCheck = True
        Me.txtSirskBnrCd3.orgNeedZaikoYou = False
        Me.txtSirskBnrCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskBnrCd3.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.SirskBnr3
        Me.txtSirskBnrCd3.Size = New System.Drawing.Size(60, 19)
        Me.txtSirskBnrCd3.TabIndex = 28
        Me.txtSirskBnrCd3.Text = "1234"
        '
        'lblSirskBnrNm4
        '
        Me.lblSirskBnrNm4.AutoSize = True
        Me.lblSirskBnrNm4.Location = New System.Drawing.Point(169, 95)
        Me.lblSirskBnrNm4.Name = "lblSirskBnrNm4"
        Me.lblSirskBnrNm4.Size = New System.Drawing.Size(147, 13)
        Me.lblSirskBnrNm4.TabIndex = 66
        Me.lblSirskBnrNm4.Text = "仕入先分類６７８９０"
        '
        'txtSirskBnrCd4
        '
        Me.txtSirskBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskBnrCd4.Format = "Aa9#"
        Me.txtSirskBnrCd4.HighlightText = True
        Me.txtSirskBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskBnrCd4.Location = New System.Drawing.Point(104, 92)
        Me.txtSirskBnrCd4.MaxLength = 4
        Me.txtSirskBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskBnrCd4.Name = "txtSirskBnrCd4"
        Me.txtSirskBnrCd4.orgInvalidCdClear = True
        Me.txtSirskBnrCd4.orgLabelNm1 = Nothing
        Me.txtSirskBnrCd4.orgLabelNm2 = Nothing
        Me.txtSirskBnrCd4.orgLabelRm = Me.lblSirskBnrNm4
        Me.txtSirskBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtSirskBnrCd4.orgNeedValidCheck = True
        Me.txtSirskBnrCd4.orgNeedZaikoYou = False
        Me.txtSirskBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskBnrCd4.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.SirskBnr4
        Me.txtSirskBnrCd4.Size = New System.Drawing.Size(60, 19)
        Me.txtSirskBnrCd4.TabIndex = 29
        Me.txtSirskBnrCd4.Text = "1234"
        '
        'lblSirskBnrNm5
        '
        Me.lblSirskBnrNm5.AutoSize = True
        Me.lblSirskBnrNm5.Location = New System.Drawing.Point(169, 116)
        Me.lblSirskBnrNm5.Name = "lblSirskBnrNm5"
        Me.lblSirskBnrNm5.Size = New System.Drawing.Size(147, 13)
        Me.lblSirskBnrNm5.TabIndex = 66
        Me.lblSirskBnrNm5.Text = "仕入先分類６７８９０"
        '
        'txtSirskBnrCd5
        '
        Me.txtSirskBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskBnrCd5.Format = "Aa9#"
        Me.txtSirskBnrCd5.HighlightText = True
        Me.txtSirskBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskBnrCd5.Location = New System.Drawing.Point(104, 113)
        Me.txtSirskBnrCd5.MaxLength = 4
        Me.txtSirskBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskBnrCd5.Name = "txtSirskBnrCd5"
        Me.txtSirskBnrCd5.orgInvalidCdClear = True
        Me.txtSirskBnrCd5.orgLabelNm1 = Nothing
        Me.txtSirskBnrCd5.orgLabelNm2 = Nothing
        Me.txtSirskBnrCd5.orgLabelRm = Me.lblSirskBnrNm5
        Me.txtSirskBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtSirskBnrCd5.orgNeedValidCheck = True
        Me.txtSirskBnrCd5.orgNeedZaikoYou = False
        Me.txtSirskBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskBnrCd5.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.SirskBnr5
        Me.txtSirskBnrCd5.Size = New System.Drawing.Size(60, 19)
        Me.txtSirskBnrCd5.TabIndex = 30
        Me.txtSirskBnrCd5.Text = "1234"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(9, 134)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(95, 19)
        Me.Label13.TabIndex = 87
        Me.Label13.Text = "地区"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(9, 29)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(95, 19)
        Me.Label28.TabIndex = 87
        Me.Label28.Text = "仕入先分類"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirskKbn1
        '
        Me.lblSirskKbn1.AutoSize = True
        Me.lblSirskKbn1.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn1.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn1.Location = New System.Drawing.Point(114, 10)
        Me.lblSirskKbn1.Name = "lblSirskKbn1"
        Me.lblSirskKbn1.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbn1.TabIndex = 87
        Me.lblSirskKbn1.Text = "名称未設定"
        Me.lblSirskKbn1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSirskKbn2
        '
        Me.lblSirskKbn2.AutoSize = True
        Me.lblSirskKbn2.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn2.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn2.Location = New System.Drawing.Point(228, 10)
        Me.lblSirskKbn2.Name = "lblSirskKbn2"
        Me.lblSirskKbn2.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbn2.TabIndex = 87
        Me.lblSirskKbn2.Text = "名称未設定"
        Me.lblSirskKbn2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSirskKbn3
        '
        Me.lblSirskKbn3.AutoSize = True
        Me.lblSirskKbn3.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn3.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn3.Location = New System.Drawing.Point(342, 10)
        Me.lblSirskKbn3.Name = "lblSirskKbn3"
        Me.lblSirskKbn3.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbn3.TabIndex = 87
        Me.lblSirskKbn3.Text = "名称未設定"
        Me.lblSirskKbn3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSirskKbn4
        '
        Me.lblSirskKbn4.AutoSize = True
        Me.lblSirskKbn4.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn4.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn4.Location = New System.Drawing.Point(456, 10)
        Me.lblSirskKbn4.Name = "lblSirskKbn4"
        Me.lblSirskKbn4.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbn4.TabIndex = 87
        Me.lblSirskKbn4.Text = "名称未設定"
        Me.lblSirskKbn4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSirskKbn5
        '
        Me.lblSirskKbn5.AutoSize = True
        Me.lblSirskKbn5.BackColor = System.Drawing.Color.Transparent
        Me.lblSirskKbn5.ForeColor = System.Drawing.Color.Black
        Me.lblSirskKbn5.Location = New System.Drawing.Point(570, 10)
        Me.lblSirskKbn5.Name = "lblSirskKbn5"
        Me.lblSirskKbn5.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbn5.TabIndex = 87
        Me.lblSirskKbn5.Text = "名称未設定"
        Me.lblSirskKbn5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSirskKbn1
        '
        Me.txtSirskKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtSirskKbn1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn1.DropDown.AllowDrop = False
        Me.txtSirskKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskKbn1.Format = "H"
        Me.txtSirskKbn1.HighlightText = True
        Me.txtSirskKbn1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn1.Location = New System.Drawing.Point(193, 7)
        Me.txtSirskKbn1.MaxLength = 1
        Me.txtSirskKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn1.Name = "txtSirskKbn1"
        Me.txtSirskKbn1.Size = New System.Drawing.Size(23, 19)
        Me.txtSirskKbn1.TabIndex = 19
        '
        'txtSirskKbn2
        '
        Me.txtSirskKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtSirskKbn2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn2.DropDown.AllowDrop = False
        Me.txtSirskKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskKbn2.Format = "H"
        Me.txtSirskKbn2.HighlightText = True
        Me.txtSirskKbn2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn2.Location = New System.Drawing.Point(308, 7)
        Me.txtSirskKbn2.MaxLength = 1
        Me.txtSirskKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn2.Name = "txtSirskKbn2"
        Me.txtSirskKbn2.Size = New System.Drawing.Size(23, 19)
        Me.txtSirskKbn2.TabIndex = 20
        '
        'txtSirskKbn3
        '
        Me.txtSirskKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtSirskKbn3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn3.DropDown.AllowDrop = False
        Me.txtSirskKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskKbn3.Format = "H"
        Me.txtSirskKbn3.HighlightText = True
        Me.txtSirskKbn3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn3.Location = New System.Drawing.Point(423, 7)
        Me.txtSirskKbn3.MaxLength = 1
        Me.txtSirskKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn3.Name = "txtSirskKbn3"
        Me.txtSirskKbn3.Size = New System.Drawing.Size(23, 19)
        Me.txtSirskKbn3.TabIndex = 21
        '
        'txtSirskKbn4
        '
        Me.txtSirskKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtSirskKbn4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn4.DropDown.AllowDrop = False
        Me.txtSirskKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskKbn4.Format = "H"
        Me.txtSirskKbn4.HighlightText = True
        Me.txtSirskKbn4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn4.Location = New System.Drawing.Point(538, 7)
        Me.txtSirskKbn4.MaxLength = 1
        Me.txtSirskKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn4.Name = "txtSirskKbn4"
        Me.txtSirskKbn4.Size = New System.Drawing.Size(23, 19)
        Me.txtSirskKbn4.TabIndex = 22
        '
        'txtSirskKbn5
        '
        Me.txtSirskKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtSirskKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtSirskKbn5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn5.DropDown.AllowDrop = False
        Me.txtSirskKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtSirskKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskKbn5.Format = "H"
        Me.txtSirskKbn5.HighlightText = True
        Me.txtSirskKbn5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskKbn5.Location = New System.Drawing.Point(653, 7)
        Me.txtSirskKbn5.MaxLength = 1
        Me.txtSirskKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn5.Name = "txtSirskKbn5"
        Me.txtSirskKbn5.Size = New System.Drawing.Size(23, 19)
        Me.txtSirskKbn5.TabIndex = 23
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Location = New System.Drawing.Point(0, 173)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(745, 2)
        Me.Label16.TabIndex = 190
        '
        'pnlKobetu_Fb
        '
        Me.pnlKobetu_Fb.Controls.Add(Me.Label33)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbKozaNo)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbfl)
        Me.pnlKobetu_Fb.Controls.Add(Me.cboFbTakoFl)
        Me.pnlKobetu_Fb.Controls.Add(Me.cboFbFuriHouFl)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbTesuryo)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbTesuryo)
        Me.pnlKobetu_Fb.Controls.Add(Me.cboFbTesuryoFl)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbKozaKn)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbBankCd)
        Me.pnlKobetu_Fb.Controls.Add(Me.cboFbKozaSyu)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbBankNm)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbSitenKn)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbSitenCd)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbSitenNm)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbSitenNm)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbSitenCd)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbKozaNo)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbBankkn)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbKozaKn)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbBankNm)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbTesuryoFl)
        Me.pnlKobetu_Fb.Controls.Add(Me.txtFbBankCd)
        Me.pnlKobetu_Fb.Controls.Add(Me.chkFbFl)
        Me.pnlKobetu_Fb.Controls.Add(Me.Label35)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbBankkn)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbFuriHouFl)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbSitenKn)
        Me.pnlKobetu_Fb.Controls.Add(Me.lblFbKozaSyu)
        Me.pnlKobetu_Fb.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu_Fb.Location = New System.Drawing.Point(0, 710)
        Me.pnlKobetu_Fb.Name = "pnlKobetu_Fb"
        Me.pnlKobetu_Fb.Size = New System.Drawing.Size(765, 194)
        Me.pnlKobetu_Fb.TabIndex = 4
        '
        'Label33
        '
        Me.Label33.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label33.Location = New System.Drawing.Point(0, 185)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(745, 2)
        Me.Label33.TabIndex = 260
        '
        'txtFbKozaNo
        '
        Me.txtFbKozaNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtFbKozaNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtFbKozaNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFbKozaNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFbKozaNo.DropDown.AllowDrop = False
        Me.txtFbKozaNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtFbKozaNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFbKozaNo.Format = "9"
        Me.txtFbKozaNo.HighlightText = True
        Me.txtFbKozaNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFbKozaNo.Location = New System.Drawing.Point(131, 112)
        Me.txtFbKozaNo.MaxLength = 7
        Me.txtFbKozaNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFbKozaNo.Name = "txtFbKozaNo"
        Me.txtFbKozaNo.Size = New System.Drawing.Size(63, 19)
        Me.txtFbKozaNo.TabIndex = 77
        Me.txtFbKozaNo.Text = "1234"
        '
        'lblFbfl
        '
        Me.lblFbfl.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbfl.ForeColor = System.Drawing.Color.Black
        Me.lblFbfl.Location = New System.Drawing.Point(9, 7)
        Me.lblFbfl.Name = "lblFbfl"
        Me.lblFbfl.Size = New System.Drawing.Size(123, 19)
        Me.lblFbfl.TabIndex = 235
        Me.lblFbfl.Text = "FB作成区分"
        Me.lblFbfl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboFbTakoFl
        '
        Me.cboFbTakoFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.cboFbTakoFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboFbTakoFl.DropDown.AllowResize = False
        Me.cboFbTakoFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFbTakoFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboFbTakoFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboFbTakoFl.ListHeaderPane.Visible = False
        Me.cboFbTakoFl.Location = New System.Drawing.Point(524, 131)
        Me.cboFbTakoFl.Name = "cboFbTakoFl"
        Me.cboFbTakoFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboFbTakoFl.Size = New System.Drawing.Size(115, 19)
        Me.cboFbTakoFl.TabIndex = 80
        '
        'cboFbFuriHouFl
        '
        Me.cboFbFuriHouFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.cboFbFuriHouFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboFbFuriHouFl.DropDown.AllowResize = False
        Me.cboFbFuriHouFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFbFuriHouFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboFbFuriHouFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboFbFuriHouFl.ListHeaderPane.Visible = False
        Me.cboFbFuriHouFl.Location = New System.Drawing.Point(524, 153)
        Me.cboFbFuriHouFl.Name = "cboFbFuriHouFl"
        Me.cboFbFuriHouFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboFbFuriHouFl.Size = New System.Drawing.Size(76, 19)
        Me.cboFbFuriHouFl.TabIndex = 83
        '
        'lblFbTesuryo
        '
        Me.lblFbTesuryo.AutoSize = True
        Me.lblFbTesuryo.Location = New System.Drawing.Point(333, 156)
        Me.lblFbTesuryo.Name = "lblFbTesuryo"
        Me.lblFbTesuryo.Size = New System.Drawing.Size(21, 13)
        Me.lblFbTesuryo.TabIndex = 259
        Me.lblFbTesuryo.Text = "円"
        '
        'txtFbTesuryo
        '
        Me.txtFbTesuryo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtFbTesuryo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtFbTesuryo.Fields.DecimalPart.MaxDigits = 0
        Me.txtFbTesuryo.Fields.IntegerPart.GroupSizes = New Integer(0) {}
        Me.txtFbTesuryo.Fields.IntegerPart.MaxDigits = 6
        Me.txtFbTesuryo.Fields.IntegerPart.MinDigits = 1
        Me.txtFbTesuryo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFbTesuryo.HighlightText = True
        Me.txtFbTesuryo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFbTesuryo.Location = New System.Drawing.Point(204, 154)
        Me.txtFbTesuryo.Name = "txtFbTesuryo"
        Me.txtFbTesuryo.orgDisableArrowKeys = False
        Me.txtFbTesuryo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Assign
        Me.txtFbTesuryo.orgMaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.txtFbTesuryo.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtFbTesuryo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtFbTesuryo.Size = New System.Drawing.Size(128, 19)
        Me.txtFbTesuryo.TabIndex = 82
        Me.txtFbTesuryo.Value = New Decimal(New Integer() {999999, 0, 0, 0})
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'cboFbTesuryoFl
        '
        Me.cboFbTesuryoFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.cboFbTesuryoFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboFbTesuryoFl.DropDown.AllowResize = False
        Me.cboFbTesuryoFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFbTesuryoFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboFbTesuryoFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboFbTesuryoFl.ListHeaderPane.Visible = False
        Me.cboFbTesuryoFl.Location = New System.Drawing.Point(131, 154)
        Me.cboFbTesuryoFl.Name = "cboFbTesuryoFl"
        Me.cboFbTesuryoFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboFbTesuryoFl.Size = New System.Drawing.Size(76, 19)
        Me.cboFbTesuryoFl.TabIndex = 81
        '
        'txtFbKozaKn
        '
        Me.txtFbKozaKn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtFbKozaKn.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtFbKozaKn.AllowSpace = GrapeCity.Win.Editors.AllowSpace.On
        Me.txtFbKozaKn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFbKozaKn.DropDown.AllowDrop = False
        Me.txtFbKozaKn.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtFbKozaKn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFbKozaKn.Format = "H"
        Me.txtFbKozaKn.HighlightText = True
        Me.txtFbKozaKn.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtFbKozaKn.Location = New System.Drawing.Point(131, 133)
        Me.txtFbKozaKn.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFbKozaKn.Name = "txtFbKozaKn"
        Me.txtFbKozaKn.Size = New System.Drawing.Size(231, 19)
        Me.txtFbKozaKn.TabIndex = 79
        '
        'lblFbBankCd
        '
        Me.lblFbBankCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbBankCd.ForeColor = System.Drawing.Color.Black
        Me.lblFbBankCd.Location = New System.Drawing.Point(9, 28)
        Me.lblFbBankCd.Name = "lblFbBankCd"
        Me.lblFbBankCd.Size = New System.Drawing.Size(123, 19)
        Me.lblFbBankCd.TabIndex = 236
        Me.lblFbBankCd.Text = "FB取引銀行番号"
        Me.lblFbBankCd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboFbKozaSyu
        '
        Me.cboFbKozaSyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.cboFbKozaSyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboFbKozaSyu.DropDown.AllowResize = False
        Me.cboFbKozaSyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFbKozaSyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboFbKozaSyu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboFbKozaSyu.ListHeaderPane.Visible = False
        Me.cboFbKozaSyu.Location = New System.Drawing.Point(286, 112)
        Me.cboFbKozaSyu.Name = "cboFbKozaSyu"
        Me.cboFbKozaSyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboFbKozaSyu.Size = New System.Drawing.Size(76, 19)
        Me.cboFbKozaSyu.TabIndex = 78
        '
        'lblFbBankNm
        '
        Me.lblFbBankNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbBankNm.ForeColor = System.Drawing.Color.Black
        Me.lblFbBankNm.Location = New System.Drawing.Point(9, 49)
        Me.lblFbBankNm.Name = "lblFbBankNm"
        Me.lblFbBankNm.Size = New System.Drawing.Size(123, 19)
        Me.lblFbBankNm.TabIndex = 237
        Me.lblFbBankNm.Text = "FB銀行名"
        Me.lblFbBankNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFbSitenKn
        '
        Me.txtFbSitenKn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtFbSitenKn.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtFbSitenKn.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFbSitenKn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFbSitenKn.DropDown.AllowDrop = False
        Me.txtFbSitenKn.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtFbSitenKn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFbSitenKn.Format = "H"
        Me.txtFbSitenKn.HighlightText = True
        Me.txtFbSitenKn.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtFbSitenKn.Location = New System.Drawing.Point(524, 89)
        Me.txtFbSitenKn.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFbSitenKn.Name = "txtFbSitenKn"
        Me.txtFbSitenKn.Size = New System.Drawing.Size(115, 19)
        Me.txtFbSitenKn.TabIndex = 76
        '
        'lblFbSitenCd
        '
        Me.lblFbSitenCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbSitenCd.ForeColor = System.Drawing.Color.Black
        Me.lblFbSitenCd.Location = New System.Drawing.Point(9, 70)
        Me.lblFbSitenCd.Name = "lblFbSitenCd"
        Me.lblFbSitenCd.Size = New System.Drawing.Size(123, 19)
        Me.lblFbSitenCd.TabIndex = 238
        Me.lblFbSitenCd.Text = "FB銀行支店番号"
        Me.lblFbSitenCd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFbSitenNm
        '
        Me.txtFbSitenNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtFbSitenNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtFbSitenNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFbSitenNm.DropDown.AllowDrop = False
        Me.txtFbSitenNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtFbSitenNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFbSitenNm.HighlightText = True
        Me.txtFbSitenNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtFbSitenNm.Location = New System.Drawing.Point(131, 91)
        Me.txtFbSitenNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFbSitenNm.Name = "txtFbSitenNm"
        Me.txtFbSitenNm.Size = New System.Drawing.Size(231, 19)
        Me.txtFbSitenNm.TabIndex = 75
        Me.txtFbSitenNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblFbSitenNm
        '
        Me.lblFbSitenNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbSitenNm.ForeColor = System.Drawing.Color.Black
        Me.lblFbSitenNm.Location = New System.Drawing.Point(9, 91)
        Me.lblFbSitenNm.Name = "lblFbSitenNm"
        Me.lblFbSitenNm.Size = New System.Drawing.Size(123, 19)
        Me.lblFbSitenNm.TabIndex = 239
        Me.lblFbSitenNm.Text = "FB銀行支店名"
        Me.lblFbSitenNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFbSitenCd
        '
        Me.txtFbSitenCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtFbSitenCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtFbSitenCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFbSitenCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFbSitenCd.DropDown.AllowDrop = False
        Me.txtFbSitenCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtFbSitenCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFbSitenCd.Format = "9"
        Me.txtFbSitenCd.HighlightText = True
        Me.txtFbSitenCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFbSitenCd.Location = New System.Drawing.Point(131, 71)
        Me.txtFbSitenCd.MaxLength = 3
        Me.txtFbSitenCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFbSitenCd.Name = "txtFbSitenCd"
        Me.txtFbSitenCd.Size = New System.Drawing.Size(41, 19)
        Me.txtFbSitenCd.TabIndex = 74
        Me.txtFbSitenCd.Text = "123"
        '
        'lblFbKozaNo
        '
        Me.lblFbKozaNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbKozaNo.ForeColor = System.Drawing.Color.Black
        Me.lblFbKozaNo.Location = New System.Drawing.Point(9, 112)
        Me.lblFbKozaNo.Name = "lblFbKozaNo"
        Me.lblFbKozaNo.Size = New System.Drawing.Size(123, 19)
        Me.lblFbKozaNo.TabIndex = 240
        Me.lblFbKozaNo.Text = "FB口座番号"
        Me.lblFbKozaNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFbBankkn
        '
        Me.txtFbBankkn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtFbBankkn.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtFbBankkn.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFbBankkn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFbBankkn.DropDown.AllowDrop = False
        Me.txtFbBankkn.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtFbBankkn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFbBankkn.Format = "H"
        Me.txtFbBankkn.HighlightText = True
        Me.txtFbBankkn.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtFbBankkn.Location = New System.Drawing.Point(524, 47)
        Me.txtFbBankkn.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFbBankkn.Name = "txtFbBankkn"
        Me.txtFbBankkn.Size = New System.Drawing.Size(115, 19)
        Me.txtFbBankkn.TabIndex = 73
        '
        'lblFbKozaKn
        '
        Me.lblFbKozaKn.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbKozaKn.ForeColor = System.Drawing.Color.Black
        Me.lblFbKozaKn.Location = New System.Drawing.Point(9, 133)
        Me.lblFbKozaKn.Name = "lblFbKozaKn"
        Me.lblFbKozaKn.Size = New System.Drawing.Size(123, 19)
        Me.lblFbKozaKn.TabIndex = 241
        Me.lblFbKozaKn.Text = "FB口座名義カナ"
        Me.lblFbKozaKn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFbBankNm
        '
        Me.txtFbBankNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtFbBankNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtFbBankNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFbBankNm.DropDown.AllowDrop = False
        Me.txtFbBankNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtFbBankNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFbBankNm.HighlightText = True
        Me.txtFbBankNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtFbBankNm.Location = New System.Drawing.Point(131, 49)
        Me.txtFbBankNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFbBankNm.Name = "txtFbBankNm"
        Me.txtFbBankNm.Size = New System.Drawing.Size(231, 19)
        Me.txtFbBankNm.TabIndex = 72
        Me.txtFbBankNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblFbTesuryoFl
        '
        Me.lblFbTesuryoFl.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbTesuryoFl.ForeColor = System.Drawing.Color.Black
        Me.lblFbTesuryoFl.Location = New System.Drawing.Point(9, 154)
        Me.lblFbTesuryoFl.Name = "lblFbTesuryoFl"
        Me.lblFbTesuryoFl.Size = New System.Drawing.Size(123, 19)
        Me.lblFbTesuryoFl.TabIndex = 242
        Me.lblFbTesuryoFl.Text = "振込手数料計算"
        Me.lblFbTesuryoFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFbBankCd
        '
        Me.txtFbBankCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtFbBankCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtFbBankCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFbBankCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFbBankCd.DropDown.AllowDrop = False
        Me.txtFbBankCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtFbBankCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFbBankCd.Format = "9"
        Me.txtFbBankCd.HighlightText = True
        Me.txtFbBankCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFbBankCd.Location = New System.Drawing.Point(131, 28)
        Me.txtFbBankCd.MaxLength = 4
        Me.txtFbBankCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFbBankCd.Name = "txtFbBankCd"
        Me.txtFbBankCd.Size = New System.Drawing.Size(41, 19)
        Me.txtFbBankCd.TabIndex = 71
        Me.txtFbBankCd.Text = "1234"
        '
        'chkFbFl
        '
        Me.chkFbFl.AutoSize = True
        Me.chkFbFl.Location = New System.Drawing.Point(137, 9)
        Me.chkFbFl.Name = "chkFbFl"
        Me.chkFbFl.Size = New System.Drawing.Size(152, 17)
        Me.chkFbFl.TabIndex = 70
        Me.chkFbFl.Text = "FBデータを作成する"
        Me.chkFbFl.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(403, 131)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(123, 19)
        Me.Label35.TabIndex = 247
        Me.Label35.Text = "自社口座との関係"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFbBankkn
        '
        Me.lblFbBankkn.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbBankkn.ForeColor = System.Drawing.Color.Black
        Me.lblFbBankkn.Location = New System.Drawing.Point(403, 47)
        Me.lblFbBankkn.Name = "lblFbBankkn"
        Me.lblFbBankkn.Size = New System.Drawing.Size(123, 19)
        Me.lblFbBankkn.TabIndex = 244
        Me.lblFbBankkn.Text = "FB銀行カナ"
        Me.lblFbBankkn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFbFuriHouFl
        '
        Me.lblFbFuriHouFl.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbFuriHouFl.ForeColor = System.Drawing.Color.Black
        Me.lblFbFuriHouFl.Location = New System.Drawing.Point(403, 152)
        Me.lblFbFuriHouFl.Name = "lblFbFuriHouFl"
        Me.lblFbFuriHouFl.Size = New System.Drawing.Size(123, 19)
        Me.lblFbFuriHouFl.TabIndex = 247
        Me.lblFbFuriHouFl.Text = "振込方法"
        Me.lblFbFuriHouFl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFbSitenKn
        '
        Me.lblFbSitenKn.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbSitenKn.ForeColor = System.Drawing.Color.Black
        Me.lblFbSitenKn.Location = New System.Drawing.Point(402, 89)
        Me.lblFbSitenKn.Name = "lblFbSitenKn"
        Me.lblFbSitenKn.Size = New System.Drawing.Size(123, 19)
        Me.lblFbSitenKn.TabIndex = 245
        Me.lblFbSitenKn.Text = "FB銀行支店カナ"
        Me.lblFbSitenKn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFbKozaSyu
        '
        Me.lblFbKozaSyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblFbKozaSyu.ForeColor = System.Drawing.Color.Black
        Me.lblFbKozaSyu.Location = New System.Drawing.Point(199, 112)
        Me.lblFbKozaSyu.Name = "lblFbKozaSyu"
        Me.lblFbKozaSyu.Size = New System.Drawing.Size(90, 19)
        Me.lblFbKozaSyu.TabIndex = 246
        Me.lblFbKozaSyu.Text = "FB口座種別"
        Me.lblFbKozaSyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlKobetu_Kaikei
        '
        Me.pnlKobetu_Kaikei.Controls.Add(Me.Label29)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.lblYayoiHjo)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.txtYayoiHjo)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.txtBugyoTorisk)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.lblBugyoTorisk)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.txtDaijinHjo)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.lblDaijinHjo)
        Me.pnlKobetu_Kaikei.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu_Kaikei.Location = New System.Drawing.Point(0, 656)
        Me.pnlKobetu_Kaikei.Name = "pnlKobetu_Kaikei"
        Me.pnlKobetu_Kaikei.Size = New System.Drawing.Size(765, 54)
        Me.pnlKobetu_Kaikei.TabIndex = 3
        '
        'Label29
        '
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label29.Location = New System.Drawing.Point(0, 45)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(745, 2)
        Me.Label29.TabIndex = 191
        '
        'lblYayoiHjo
        '
        Me.lblYayoiHjo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblYayoiHjo.ForeColor = System.Drawing.Color.Black
        Me.lblYayoiHjo.Location = New System.Drawing.Point(9, 12)
        Me.lblYayoiHjo.Name = "lblYayoiHjo"
        Me.lblYayoiHjo.Size = New System.Drawing.Size(95, 19)
        Me.lblYayoiHjo.TabIndex = 178
        Me.lblYayoiHjo.Text = "弥生補助"
        Me.lblYayoiHjo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtYayoiHjo
        '
        Me.txtYayoiHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtYayoiHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtYayoiHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYayoiHjo.DropDown.AllowDrop = False
        Me.txtYayoiHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtYayoiHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtYayoiHjo.HighlightText = True
        Me.txtYayoiHjo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtYayoiHjo.Location = New System.Drawing.Point(104, 12)
        Me.txtYayoiHjo.MaxLength = 24
        Me.txtYayoiHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtYayoiHjo.Name = "txtYayoiHjo"
        Me.txtYayoiHjo.Size = New System.Drawing.Size(199, 19)
        Me.txtYayoiHjo.TabIndex = 62
        Me.txtYayoiHjo.Text = "52"
        '
        'txtBugyoTorisk
        '
        Me.txtBugyoTorisk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtBugyoTorisk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtBugyoTorisk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBugyoTorisk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtBugyoTorisk.DropDown.AllowDrop = False
        Me.txtBugyoTorisk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtBugyoTorisk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBugyoTorisk.HighlightText = True
        Me.txtBugyoTorisk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBugyoTorisk.Location = New System.Drawing.Point(498, 12)
        Me.txtBugyoTorisk.MaxLength = 20
        Me.txtBugyoTorisk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBugyoTorisk.Name = "txtBugyoTorisk"
        Me.txtBugyoTorisk.Size = New System.Drawing.Size(117, 19)
        Me.txtBugyoTorisk.TabIndex = 64
        Me.txtBugyoTorisk.Text = "54"
        '
        'lblBugyoTorisk
        '
        Me.lblBugyoTorisk.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBugyoTorisk.ForeColor = System.Drawing.Color.Black
        Me.lblBugyoTorisk.Location = New System.Drawing.Point(403, 12)
        Me.lblBugyoTorisk.Name = "lblBugyoTorisk"
        Me.lblBugyoTorisk.Size = New System.Drawing.Size(95, 19)
        Me.lblBugyoTorisk.TabIndex = 179
        Me.lblBugyoTorisk.Text = "奉行取引先"
        Me.lblBugyoTorisk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDaijinHjo
        '
        Me.txtDaijinHjo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.RemoveAll
        Me.txtDaijinHjo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.RemoveAll
        Me.txtDaijinHjo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.On
        Me.txtDaijinHjo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDaijinHjo.DropDown.AllowDrop = False
        Me.txtDaijinHjo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Word
        Me.txtDaijinHjo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDaijinHjo.HighlightText = True
        Me.txtDaijinHjo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDaijinHjo.Location = New System.Drawing.Point(104, 19)
        Me.txtDaijinHjo.MaxLength = 20
        Me.txtDaijinHjo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDaijinHjo.Name = "txtDaijinHjo"
        Me.txtDaijinHjo.Size = New System.Drawing.Size(57, 19)
        Me.txtDaijinHjo.TabIndex = 65
        Me.txtDaijinHjo.Text = "1234"
    End Sub

End Class
