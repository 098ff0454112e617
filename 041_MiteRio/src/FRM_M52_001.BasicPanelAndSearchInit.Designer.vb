Partial Class FRM_M52_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()

        Me.txtHinBnrCd4.orgTargetMaster = FK_COMMON.Ctl_GcCdBox.CdBoxMstType.HinBnr4
        Me.txtHinBnrCd4.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd4.TabIndex = 13
        Me.txtHinBnrCd4.Text = "1234"
        '
        'lblHinBnrNm4
        '
        Me.lblHinBnrNm4.AutoSize = True
        Me.lblHinBnrNm4.Location = New System.Drawing.Point(141, 36)
        Me.lblHinBnrNm4.Name = "lblHinBnrNm4"
        Me.lblHinBnrNm4.Size = New System.Drawing.Size(147, 13)
        Me.lblHinBnrNm4.TabIndex = 163
        Me.lblHinBnrNm4.Text = "商品分類名１２３４５"
        '
        'lblHinKbn3
        '
        Me.lblHinKbn3.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn3.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn3.Location = New System.Drawing.Point(319, 53)
        Me.lblHinKbn3.Name = "lblHinKbn3"
        Me.lblHinKbn3.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn3.TabIndex = 87
        Me.lblHinKbn3.Text = "名称未設定"
        Me.lblHinKbn3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinKbn4
        '
        Me.lblHinKbn4.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn4.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn4.Location = New System.Drawing.Point(434, 53)
        Me.lblHinKbn4.Name = "lblHinKbn4"
        Me.lblHinKbn4.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn4.TabIndex = 87
        Me.lblHinKbn4.Text = "名称未設定"
        Me.lblHinKbn4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinBnrCd3
        '
        Me.txtHinBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtHinBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtHinBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtHinBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCd3.Format = "Aa9#"
        Me.txtHinBnrCd3.HighlightText = True
        Me.txtHinBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(564, 12)
        Me.txtHinBnrCd3.MaxLength = 4
        Me.txtHinBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd3.Name = "txtHinBnrCd3"
        Me.txtHinBnrCd3.orgInvalidCdClear = True
        Me.txtHinBnrCd3.orgLabelNm1 = Nothing
        Me.txtHinBnrCd3.orgLabelNm2 = Nothing
        Me.txtHinBnrCd3.orgLabelRm = Me.lblHinBnrNm3
        Me.txtHinBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd3.orgNeedValidCheck = True
        Me.txtHinBnrCd3.orgNeedZaikoYou = False
        Me.txtHinBnrCd3.orgSiyoFlg = FK_COMMON.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd3.orgTargetMaster = FK_COMMON.Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtHinBnrCd3.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd3.TabIndex = 12
        Me.txtHinBnrCd3.Text = "1234"
        '
        'lblHinBnrNm3
        '
        Me.lblHinBnrNm3.AutoSize = True
        Me.lblHinBnrNm3.Location = New System.Drawing.Point(619, 16)
        Me.lblHinBnrNm3.Name = "lblHinBnrNm3"
        Me.lblHinBnrNm3.Size = New System.Drawing.Size(147, 13)
        Me.lblHinBnrNm3.TabIndex = 156
        Me.lblHinBnrNm3.Text = "商品分類名１２３４５"
        '
        'lblHinKbn5
        '
        Me.lblHinKbn5.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn5.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn5.Location = New System.Drawing.Point(549, 53)
        Me.lblHinKbn5.Name = "lblHinKbn5"
        Me.lblHinKbn5.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn5.TabIndex = 87
        Me.lblHinKbn5.Text = "名称未設定"
        Me.lblHinKbn5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtHinKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtHinKbn1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtHinKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn1.DropDown.AllowDrop = False
        Me.txtHinKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtHinKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn1.Format = "H"
        Me.txtHinKbn1.HighlightText = True
        Me.txtHinKbn1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn1.Location = New System.Drawing.Point(169, 54)
        Me.txtHinKbn1.MaxLength = 1
        Me.txtHinKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn1.TabIndex = 16
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtHinBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtHinBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtHinBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinBnrCd2.Format = "Aa9#"
        Me.txtHinBnrCd2.HighlightText = True
        Me.txtHinBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(324, 11)
        Me.txtHinBnrCd2.MaxLength = 4
        Me.txtHinBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd2.Name = "txtHinBnrCd2"
        Me.txtHinBnrCd2.orgInvalidCdClear = True
        Me.txtHinBnrCd2.orgLabelNm1 = Nothing
        Me.txtHinBnrCd2.orgLabelNm2 = Nothing
        Me.txtHinBnrCd2.orgLabelRm = Me.lblHinBnrNm2
        Me.txtHinBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd2.orgNeedValidCheck = True
        Me.txtHinBnrCd2.orgNeedZaikoYou = False
        Me.txtHinBnrCd2.orgSiyoFlg = FK_COMMON.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd2.orgTargetMaster = FK_COMMON.Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtHinBnrCd2.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd2.TabIndex = 11
        Me.txtHinBnrCd2.Text = "1234"
        '
        'lblHinBnrNm2
        '
        Me.lblHinBnrNm2.AutoSize = True
        Me.lblHinBnrNm2.Location = New System.Drawing.Point(379, 15)
        Me.lblHinBnrNm2.Name = "lblHinBnrNm2"
        Me.lblHinBnrNm2.Size = New System.Drawing.Size(147, 13)
        Me.lblHinBnrNm2.TabIndex = 153
        Me.lblHinBnrNm2.Text = "商品分類名１２３４５"
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtHinKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtHinKbn2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtHinKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn2.DropDown.AllowDrop = False
        Me.txtHinKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtHinKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn2.Format = "H"
        Me.txtHinKbn2.HighlightText = True
        Me.txtHinKbn2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn2.Location = New System.Drawing.Point(284, 54)
        Me.txtHinKbn2.MaxLength = 1
        Me.txtHinKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn2.TabIndex = 17
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtHinKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtHinKbn3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtHinKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn3.DropDown.AllowDrop = False
        Me.txtHinKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtHinKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn3.Format = "H"
        Me.txtHinKbn3.HighlightText = True
        Me.txtHinKbn3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn3.Location = New System.Drawing.Point(400, 54)
        Me.txtHinKbn3.MaxLength = 1
        Me.txtHinKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn3.TabIndex = 18
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtHinKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtHinKbn4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtHinKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn4.DropDown.AllowDrop = False
        Me.txtHinKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtHinKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn4.Format = "H"
        Me.txtHinKbn4.HighlightText = True
        Me.txtHinKbn4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn4.Location = New System.Drawing.Point(515, 54)
        Me.txtHinKbn4.MaxLength = 1
        Me.txtHinKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn4.TabIndex = 19
        '
        'cboHinSyuCdHtu
        '
        Me.cboHinSyuCdHtu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.cboHinSyuCdHtu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHinSyuCdHtu.DropDown.AllowResize = False
        Me.cboHinSyuCdHtu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdHtu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboHinSyuCdHtu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdHtu.ListHeaderPane.Visible = False
        Me.cboHinSyuCdHtu.Location = New System.Drawing.Point(130, 76)
        Me.cboHinSyuCdHtu.Name = "cboHinSyuCdHtu"
        Me.cboHinSyuCdHtu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdHtu.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdHtu.TabIndex = 21
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(196, 76)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(40, 19)
        Me.Label29.TabIndex = 96
        Me.Label29.Text = "仕入"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboHinSyuCdSir
        '
        Me.cboHinSyuCdSir.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.cboHinSyuCdSir.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHinSyuCdSir.DropDown.AllowResize = False
        Me.cboHinSyuCdSir.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdSir.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboHinSyuCdSir.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdSir.ListHeaderPane.Visible = False
        Me.cboHinSyuCdSir.Location = New System.Drawing.Point(236, 76)
        Me.cboHinSyuCdSir.Name = "cboHinSyuCdSir"
        Me.cboHinSyuCdSir.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdSir.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdSir.TabIndex = 22
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(303, 76)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(40, 19)
        Me.Label30.TabIndex = 98
        Me.Label30.Text = "受注"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboHinSyuCdJyu
        '
        Me.cboHinSyuCdJyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.cboHinSyuCdJyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHinSyuCdJyu.DropDown.AllowResize = False
        Me.cboHinSyuCdJyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdJyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboHinSyuCdJyu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdJyu.ListHeaderPane.Visible = False
        Me.cboHinSyuCdJyu.Location = New System.Drawing.Point(342, 76)
        Me.cboHinSyuCdJyu.Name = "cboHinSyuCdJyu"
        Me.cboHinSyuCdJyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdJyu.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdJyu.TabIndex = 23
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(409, 76)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(40, 19)
        Me.Label31.TabIndex = 100
        Me.Label31.Text = "売上"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(637, 76)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(40, 19)
        Me.Label47.TabIndex = 100
        Me.Label47.Text = "生産"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboHinSyuCdUri
        '
        Me.cboHinSyuCdUri.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.cboHinSyuCdUri.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHinSyuCdUri.DropDown.AllowResize = False
        Me.cboHinSyuCdUri.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdUri.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboHinSyuCdUri.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdUri.ListHeaderPane.Visible = False
        Me.cboHinSyuCdUri.Location = New System.Drawing.Point(449, 76)
        Me.cboHinSyuCdUri.Name = "cboHinSyuCdUri"
        Me.cboHinSyuCdUri.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdUri.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdUri.TabIndex = 24
        '
        'cboHinSyuCdPrd
        '
        Me.cboHinSyuCdPrd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.cboHinSyuCdPrd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHinSyuCdPrd.DropDown.AllowResize = False
        Me.cboHinSyuCdPrd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdPrd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboHinSyuCdPrd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdPrd.ListHeaderPane.Visible = False
        Me.cboHinSyuCdPrd.Location = New System.Drawing.Point(678, 76)
        Me.cboHinSyuCdPrd.Name = "cboHinSyuCdPrd"
        Me.cboHinSyuCdPrd.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdPrd.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdPrd.TabIndex = 26
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(518, 76)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(55, 19)
        Me.Label32.TabIndex = 102
        Me.Label32.Text = "入出庫"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboHinSyuCdNsk
        '
        Me.cboHinSyuCdNsk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.cboHinSyuCdNsk.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHinSyuCdNsk.DropDown.AllowResize = False
        Me.cboHinSyuCdNsk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdNsk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboHinSyuCdNsk.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdNsk.ListHeaderPane.Visible = False
        Me.cboHinSyuCdNsk.Location = New System.Drawing.Point(569, 76)
        Me.cboHinSyuCdNsk.Name = "cboHinSyuCdNsk"
        Me.cboHinSyuCdNsk.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdNsk.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdNsk.TabIndex = 25
        '
        'pnlKobetu1
        '
        Me.pnlKobetu1.Controls.Add(Me.txtJanCd)
        Me.pnlKobetu1.Controls.Add(Me.Label51)
        Me.pnlKobetu1.Controls.Add(Me.Label2)
        Me.pnlKobetu1.Controls.Add(Me.lblSoukoRm)
        Me.pnlKobetu1.Controls.Add(Me.txtKm)
        Me.pnlKobetu1.Controls.Add(Me.txtRm)
        Me.pnlKobetu1.Controls.Add(Me.txtNm1)
        Me.pnlKobetu1.Controls.Add(Me.txtSoukoCd)
        Me.pnlKobetu1.Controls.Add(Me.txtTaniNm)
        Me.pnlKobetu1.Controls.Add(Me.txtNm2)
        Me.pnlKobetu1.Controls.Add(Me.Label43)
        Me.pnlKobetu1.Controls.Add(Me.Label4)
        Me.pnlKobetu1.Controls.Add(Me.Panel1)
        Me.pnlKobetu1.Controls.Add(Me.lblKikakuTitle)
        Me.pnlKobetu1.Controls.Add(Me.lblKouseiNm)
        Me.pnlKobetu1.Controls.Add(Me.Label27)
        Me.pnlKobetu1.Controls.Add(Me.Label49)
        Me.pnlKobetu1.Controls.Add(Me.Label14)
        Me.pnlKobetu1.Controls.Add(Me.Label13)
        Me.pnlKobetu1.Controls.Add(Me.Label16)
        Me.pnlKobetu1.Controls.Add(Me.Label5)
        Me.pnlKobetu1.Controls.Add(Me.cboZaikoYouhi)
        Me.pnlKobetu1.Controls.Add(Me.cboJigyou)
        Me.pnlKobetu1.Controls.Add(Me.cboTaniNm)
        Me.pnlKobetu1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu1.Location = New System.Drawing.Point(0, 0)
        Me.pnlKobetu1.Name = "pnlKobetu1"
        Me.pnlKobetu1.Size = New System.Drawing.Size(725, 124)
        Me.pnlKobetu1.TabIndex = 171
        '
        'txtJanCd
        '
        Me.txtJanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtJanCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtJanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtJanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJanCd.DropDown.AllowDrop = False
        Me.txtJanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtJanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJanCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtJanCd.Format = "9"
        Me.txtJanCd.HighlightText = True
        Me.txtJanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJanCd.Location = New System.Drawing.Point(502, 77)
        Me.txtJanCd.MaxLength = 13
        Me.txtJanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJanCd.Name = "txtJanCd"
        Me.txtJanCd.Size = New System.Drawing.Size(102, 19)
        Me.txtJanCd.TabIndex = 8
        Me.txtJanCd.Text = "1234567890123"
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label51.ForeColor = System.Drawing.Color.Black
        Me.Label51.Location = New System.Drawing.Point(423, 76)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(79, 19)
        Me.Label51.TabIndex = 160
        Me.Label51.Text = "JANコード"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(9, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "品名"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.AutoSize = True
        Me.lblSoukoRm.Location = New System.Drawing.Point(560, 57)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(63, 13)
        Me.lblSoukoRm.TabIndex = 41
        Me.lblSoukoRm.Text = "倉庫略名"
        '
        'txtKm
        '
        Me.txtKm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtKm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtKm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKm.DropDown.AllowDrop = False
        Me.txtKm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtKm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKm.HighlightText = True
        Me.txtKm.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtKm.Location = New System.Drawing.Point(87, 33)
        Me.txtKm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKm.Name = "txtKm"
        Me.txtKm.Size = New System.Drawing.Size(290, 19)
        Me.txtKm.TabIndex = 2
        Me.txtKm.Text = "KKKK1KKKK2KKKK3KKKK4KKKK5KKKK6KKKK7KKKK8"
        '
        'txtRm
        '
        Me.txtRm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtRm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRm.DropDown.AllowDrop = False
        Me.txtRm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtRm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtRm.HighlightText = True
        Me.txtRm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRm.Location = New System.Drawing.Point(502, 33)
        Me.txtRm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRm.Name = "txtRm"
        Me.txtRm.Size = New System.Drawing.Size(154, 19)
        Me.txtRm.TabIndex = 3
        Me.txtRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtNm1
        '
        Me.txtNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNm1.DropDown.AllowDrop = False
        Me.txtNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtNm1.HighlightText = True
        Me.txtNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNm1.Location = New System.Drawing.Point(87, 11)
        Me.txtNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNm1.Name = "txtNm1"
        Me.txtNm1.Size = New System.Drawing.Size(290, 19)
        Me.txtNm1.TabIndex = 0
        Me.txtNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(502, 55)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgInvalidCdClear = True
        Me.txtSoukoCd.orgLabelNm1 = Nothing
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Me.lblSoukoRm
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = FK_COMMON.FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = FK_COMMON.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 6
        Me.txtSoukoCd.Text = "1234"
        '
        'txtTaniNm
        '
        Me.txtTaniNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtTaniNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtTaniNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTaniNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtTaniNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTaniNm.HighlightText = True
        Me.txtTaniNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTaniNm.Location = New System.Drawing.Point(530, 107)
        Me.txtTaniNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTaniNm.Name = "txtTaniNm"
        Me.txtTaniNm.Size = New System.Drawing.Size(242, 22)
        Me.txtTaniNm.TabIndex = 4
        Me.txtTaniNm.Text = "単位　長さ検証用非表示"
        Me.txtTaniNm.Visible = False
        '
        'txtNm2
        '
        Me.txtNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotProcess
        Me.txtNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNm2.DropDown.AllowDrop = False
        Me.txtNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtNm2.HighlightText = True
        Me.txtNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNm2.Location = New System.Drawing.Point(502, 11)
        Me.txtNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNm2.Name = "txtNm2"
        Me.txtNm2.Size = New System.Drawing.Size(153, 19)
        Me.txtNm2.TabIndex = 1
        Me.txtNm2.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(423, 33)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(79, 19)
        Me.Label43.TabIndex = 81
        Me.Label43.Text = "略名"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(8, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 19)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "カナ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.radSiyoOn)
        Me.Panel1.Controls.Add(Me.radSiyoOff)
        Me.Panel1.Location = New System.Drawing.Point(87, 97)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(212, 21)
        Me.Panel1.TabIndex = 9
        '
        'radSiyoOn
        '
        Me.radSiyoOn.AutoSize = True
        Me.radSiyoOn.Location = New System.Drawing.Point(9, 3)
        Me.radSiyoOn.Name = "radSiyoOn"
        Me.radSiyoOn.Size = New System.Drawing.Size(81, 17)
        Me.radSiyoOn.TabIndex = 19
        Me.radSiyoOn.TabStop = True
        Me.radSiyoOn.Text = "使用する"
        Me.radSiyoOn.UseVisualStyleBackColor = True
        '
        'radSiyoOff
        '
        Me.radSiyoOff.AutoSize = True
        Me.radSiyoOff.Location = New System.Drawing.Point(105, 3)
        Me.radSiyoOff.Name = "radSiyoOff"
        Me.radSiyoOff.Size = New System.Drawing.Size(95, 17)
        Me.radSiyoOff.TabIndex = 20
        Me.radSiyoOff.TabStop = True
        Me.radSiyoOff.Text = "使用しない"
        Me.radSiyoOff.UseVisualStyleBackColor = True
        '
        'lblKikakuTitle
        '
        Me.lblKikakuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKikakuTitle.ForeColor = System.Drawing.Color.Black
        Me.lblKikakuTitle.Location = New System.Drawing.Point(423, 11)
        Me.lblKikakuTitle.Name = "lblKikakuTitle"
        Me.lblKikakuTitle.Size = New System.Drawing.Size(79, 19)
        Me.lblKikakuTitle.TabIndex = 82
        Me.lblKikakuTitle.Text = "規格・型番"
        Me.lblKikakuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKouseiNm
        '
        Me.lblKouseiNm.BackColor = System.Drawing.Color.Gainsboro
        Me.lblKouseiNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKouseiNm.ForeColor = System.Drawing.Color.Blue
        Me.lblKouseiNm.Location = New System.Drawing.Point(534, 99)
        Me.lblKouseiNm.Name = "lblKouseiNm"
        Me.lblKouseiNm.Size = New System.Drawing.Size(81, 19)
        Me.lblKouseiNm.TabIndex = 159
        Me.lblKouseiNm.Text = "完成品"
        Me.lblKouseiNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(8, 99)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(79, 19)
        Me.Label27.TabIndex = 87
        Me.Label27.Text = "使用区分"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label49.ForeColor = System.Drawing.Color.Black
        Me.Label49.Location = New System.Drawing.Point(423, 99)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(110, 19)
        Me.Label49.TabIndex = 158
        Me.Label49.Text = "完成品/ｾｯﾄ品"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(9, 77)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(79, 19)
        Me.Label14.TabIndex = 87
        Me.Label14.Text = "事業所"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(423, 55)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(79, 19)
        Me.Label13.TabIndex = 87
        Me.Label13.Text = "倉庫"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(662, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 19)
        Me.Label16.TabIndex = 89
        Me.Label16.Text = "単位"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(8, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 19)
        Me.Label5.TabIndex = 105
        Me.Label5.Text = "在庫管理要否"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboZaikoYouhi
        '
        Me.cboZaikoYouhi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.cboZaikoYouhi.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboZaikoYouhi.DropDown.AllowResize = False
        Me.cboZaikoYouhi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZaikoYouhi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboZaikoYouhi.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboZaikoYouhi.ListHeaderPane.Visible = False
        Me.cboZaikoYouhi.Location = New System.Drawing.Point(119, 55)
        Me.cboZaikoYouhi.Name = "cboZaikoYouhi"
        Me.cboZaikoYouhi.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboZaikoYouhi.Size = New System.Drawing.Size(60, 19)
        Me.cboZaikoYouhi.TabIndex = 5
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(88, 77)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(130, 19)
        Me.cboJigyou.TabIndex = 7
        '
        'cboTaniNm
        '
        Me.cboTaniNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.cboTaniNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTaniNm.DropDown.AllowResize = False
        Me.cboTaniNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboTaniNm.HighlightText = True
        Me.cboTaniNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboTaniNm.ListHeaderPane.Visible = False
        Me.cboTaniNm.Location = New System.Drawing.Point(702, 32)
        Me.cboTaniNm.Name = "cboTaniNm"
        Me.cboTaniNm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTaniNm.Size = New System.Drawing.Size(55, 19)
        Me.cboTaniNm.TabIndex = 4
        Me.cboTaniNm.Text = "ＫＫ"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblMode)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.txtCd)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(766, 35)
        Me.Panel2.TabIndex = 54
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMode.ForeColor = System.Drawing.Color.White
        Me.lblMode.Location = New System.Drawing.Point(10, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(63, 17)
        Me.lblMode.TabIndex = 51
        Me.lblMode.Text = "新規"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(80, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "コード"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(290, 12)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(371, 13)
        Me.Label25.TabIndex = 52
        Me.Label25.Text = "登録済みの商品コードを指定すると修正モードになります"
        '
        'txtCd
        '
        Me.txtCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtCd.Format = "Aa9#"
        Me.txtCd.HighlightText = True
        Me.txtCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCd.Location = New System.Drawing.Point(156, 9)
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
        Me.txtCd.orgSiyoFlg = FK_COMMON.FK02.FK02Siyokbn.SiyoAll
        Me.txtCd.orgTargetMaster = FK_COMMON.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtCd.Size = New System.Drawing.Size(129, 19)
        Me.txtCd.TabIndex = 0
        Me.txtCd.Text = "1234567890123"
        '
        'lblSetumei
        '
        Me.lblSetumei.AutoSize = True
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 46
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlItiranHead
        '
        Me.pnlItiranHead.Controls.Add(Me.Panel3)
        Me.pnlItiranHead.Controls.Add(Me.pnlItiranJoken)
        Me.pnlItiranHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranHead.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlItiranHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlItiranHead.Name = "pnlItiranHead"
        Me.pnlItiranHead.Size = New System.Drawing.Size(894, 179)
        Me.pnlItiranHead.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblCurrentName)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 156)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(894, 22)
        Me.Panel3.TabIndex = 79
        '
        'lblCurrentName
        '
        Me.lblCurrentName.AutoSize = True
        Me.lblCurrentName.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCurrentName.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentName.Location = New System.Drawing.Point(6, 2)
        Me.lblCurrentName.Name = "lblCurrentName"
        Me.lblCurrentName.Size = New System.Drawing.Size(233, 16)
        Me.lblCurrentName.TabIndex = 73
        Me.lblCurrentName.Text = "1234567 商品名１、商品名２"
        Me.lblCurrentName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlItiranJoken
        '
        Me.pnlItiranJoken.Controls.Add(Me.btnJokenSyosai)
        Me.pnlItiranJoken.Controls.Add(Me.grpJokenSyosai)
        Me.pnlItiranJoken.Controls.Add(Me.Label19)
        Me.pnlItiranJoken.Controls.Add(Me.btnHyoji)
        Me.pnlItiranJoken.Controls.Add(Me.Label3)
        Me.pnlItiranJoken.Controls.Add(Me.radSearchKm)
        Me.pnlItiranJoken.Controls.Add(Me.txtJoken)
        Me.pnlItiranJoken.Controls.Add(Me.radSearchNm)
        Me.pnlItiranJoken.Controls.Add(Me.Label17)
        Me.pnlItiranJoken.Controls.Add(Me.radSearchCd)
        Me.pnlItiranJoken.Controls.Add(Me.cboItiranJigyou)
        Me.pnlItiranJoken.Controls.Add(Me.btnSoukoTouroku)
        Me.pnlItiranJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranJoken.Location = New System.Drawing.Point(0, 0)
        Me.pnlItiranJoken.Name = "pnlItiranJoken"
        Me.pnlItiranJoken.Size = New System.Drawing.Size(894, 156)
        Me.pnlItiranJoken.TabIndex = 82
        '
        'btnJokenSyosai
        '
        Me.btnJokenSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnJokenSyosai.ForeColor = System.Drawing.Color.White
        Me.btnJokenSyosai.Location = New System.Drawing.Point(9, 48)
        Me.btnJokenSyosai.Name = "btnJokenSyosai"
        Me.btnJokenSyosai.Size = New System.Drawing.Size(99, 23)
        Me.btnJokenSyosai.TabIndex = 7
        Me.btnJokenSyosai.Text = "詳細条件(&S)"
        Me.btnJokenSyosai.UseVisualStyleBackColor = False
        '
        'grpJokenSyosai
        '
        Me.grpJokenSyosai.Controls.Add(Me.Panel5)
        Me.grpJokenSyosai.Controls.Add(Me.Panel6)
        Me.grpJokenSyosai.Controls.Add(Me.Panel4)
        Me.grpJokenSyosai.Controls.Add(Me.Label26)
        Me.grpJokenSyosai.Controls.Add(Me.Label56)
        Me.grpJokenSyosai.Controls.Add(Me.Label68)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindHinBnrCd6)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindHinBnrCd5)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindSoukoCd)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindSirskCd)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindTukaCd)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindHinBnrCd4)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindHinBnrCd3)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindHinBnrCd2)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindHinBnrCd1)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr6)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr5)
        Me.grpJokenSyosai.Controls.Add(Me.Label63)
        Me.grpJokenSyosai.Controls.Add(Me.Label62)
        Me.grpJokenSyosai.Controls.Add(Me.Label44)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr4)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr3)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr2)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr1)
        Me.grpJokenSyosai.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpJokenSyosai.Location = New System.Drawing.Point(0, 57)
        Me.grpJokenSyosai.Name = "grpJokenSyosai"
        Me.grpJokenSyosai.Size = New System.Drawing.Size(894, 99)
        Me.grpJokenSyosai.TabIndex = 83
        Me.grpJokenSyosai.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.chkFindKoseiKansei)
        Me.Panel5.Controls.Add(Me.chkFindKoseiIppan)
        Me.Panel5.Location = New System.Drawing.Point(579, 26)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(175, 19)
        Me.Panel5.TabIndex = 9
        '
        'chkFindKoseiKansei
        '
        Me.chkFindKoseiKansei.AutoSize = True
        Me.chkFindKoseiKansei.Location = New System.Drawing.Point(71, 2)
        Me.chkFindKoseiKansei.Name = "chkFindKoseiKansei"
        Me.chkFindKoseiKansei.Size = New System.Drawing.Size(68, 17)
        Me.chkFindKoseiKansei.TabIndex = 1
        Me.chkFindKoseiKansei.Text = "完成品"
        Me.chkFindKoseiKansei.UseVisualStyleBackColor = True
        '
        'chkFindKoseiIppan
        '
        Me.chkFindKoseiIppan.AutoSize = True
        Me.chkFindKoseiIppan.Location = New System.Drawing.Point(5, 2)
        Me.chkFindKoseiIppan.Name = "chkFindKoseiIppan"
        Me.chkFindKoseiIppan.Size = New System.Drawing.Size(54, 17)
        Me.chkFindKoseiIppan.TabIndex = 0
        Me.chkFindKoseiIppan.Text = "一般"
        Me.chkFindKoseiIppan.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.chkFindSiyoOff)
        Me.Panel6.Controls.Add(Me.chkFindSiyoOn)
        Me.Panel6.Location = New System.Drawing.Point(579, 47)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(198, 19)
        Me.Panel6.TabIndex = 10
        '
        'chkFindSiyoOff
        '
        Me.chkFindSiyoOff.AutoSize = True
        Me.chkFindSiyoOff.Location = New System.Drawing.Point(91, 2)
        Me.chkFindSiyoOff.Name = "chkFindSiyoOff"
        Me.chkFindSiyoOff.Size = New System.Drawing.Size(96, 17)
        Me.chkFindSiyoOff.TabIndex = 1
        Me.chkFindSiyoOff.Text = "使用しない"
        Me.chkFindSiyoOff.UseVisualStyleBackColor = True
        '
        'chkFindSiyoOn
        '
        Me.chkFindSiyoOn.AutoSize = True
        Me.chkFindSiyoOn.Location = New System.Drawing.Point(5, 2)
        Me.chkFindSiyoOn.Name = "chkFindSiyoOn"
        Me.chkFindSiyoOn.Size = New System.Drawing.Size(82, 17)
        Me.chkFindSiyoOn.TabIndex = 0
        Me.chkFindSiyoOn.Text = "使用する"
        Me.chkFindSiyoOn.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkFindZaikoHi)
        Me.Panel4.Controls.Add(Me.chkFindZaikoYou)
        Me.Panel4.Location = New System.Drawing.Point(362, 68)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(141, 19)
        Me.Panel4.TabIndex = 8
        '
        'chkFindZaikoHi
        '
        Me.chkFindZaikoHi.AutoSize = True
        Me.chkFindZaikoHi.Location = New System.Drawing.Point(71, 2)
        Me.chkFindZaikoHi.Name = "chkFindZaikoHi"
        Me.chkFindZaikoHi.Size = New System.Drawing.Size(54, 17)
        Me.chkFindZaikoHi.TabIndex = 1
        Me.chkFindZaikoHi.Text = "不要"
        Me.chkFindZaikoHi.UseVisualStyleBackColor = True
        '
        'chkFindZaikoYou
        '
        Me.chkFindZaikoYou.AutoSize = True
        Me.chkFindZaikoYou.Location = New System.Drawing.Point(5, 2)
        Me.chkFindZaikoYou.Name = "chkFindZaikoYou"
        Me.chkFindZaikoYou.Size = New System.Drawing.Size(54, 17)
        Me.chkFindZaikoYou.TabIndex = 0
        Me.chkFindZaikoYou.Text = "必要"
        Me.chkFindZaikoYou.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(511, 26)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(70, 19)
        Me.Label26.TabIndex = 77
        Me.Label26.Text = "完成品"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label56.Location = New System.Drawing.Point(511, 47)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(70, 19)
        Me.Label56.TabIndex = 77
        Me.Label56.Text = "使用区分"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label68.Location = New System.Drawing.Point(294, 68)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(70, 19)
        Me.Label68.TabIndex = 77
        Me.Label68.Text = "在庫管理"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFindHinBnrCd6
        '
        Me.txtFindHinBnrCd6.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtFindHinBnrCd6.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtFindHinBnrCd6.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindHinBnrCd6.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtFindHinBnrCd6.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFindHinBnrCd6.Format = "Aa9#"
        Me.txtFindHinBnrCd6.HighlightText = True
        Me.txtFindHinBnrCd6.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindHinBnrCd6.Location = New System.Drawing.Point(235, 68)
        Me.txtFindHinBnrCd6.MaxLength = 4
        Me.txtFindHinBnrCd6.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindHinBnrCd6.Name = "txtFindHinBnrCd6"
        Me.txtFindHinBnrCd6.orgInvalidCdClear = True
        Me.txtFindHinBnrCd6.orgLabelNm1 = Nothing
        Me.txtFindHinBnrCd6.orgLabelNm2 = Nothing
        Me.txtFindHinBnrCd6.orgLabelRm = Nothing
        Me.txtFindHinBnrCd6.orgNeedKeyDownSansyo = True
        Me.txtFindHinBnrCd6.orgNeedValidCheck = False
        Me.txtFindHinBnrCd6.orgNeedZaikoYou = False
        Me.txtFindHinBnrCd6.orgSiyoFlg = FK_COMMON.FK02.FK02Siyokbn.SiyoOn
        Me.txtFindHinBnrCd6.orgTargetMaster = FK_COMMON.Ctl_GcCdBox.CdBoxMstType.HinBnr6
        Me.txtFindHinBnrCd6.Size = New System.Drawing.Size(53, 19)
        Me.txtFindHinBnrCd6.TabIndex = 5
        Me.txtFindHinBnrCd6.Text = "1234"
        '
        'txtFindHinBnrCd5
        '
        Me.txtFindHinBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotProcess
        Me.txtFindHinBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.[False]
        Me.txtFindHinBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindHinBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.UserEllipsis
        Me.txtFindHinBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFindHinBnrCd5.Format = "Aa9#"
        Me.txtFindHinBnrCd5.HighlightText = True
        Me.txtFindHinBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
    End Sub

End Class
