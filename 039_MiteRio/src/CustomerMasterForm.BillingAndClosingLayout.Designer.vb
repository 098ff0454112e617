Partial Class CustomerMasterForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim LIt_cboChuketM1 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM1 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM2 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM2 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM3 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM3 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM4 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM4 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM5 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM5 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM6 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM6 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM7 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM7 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM8 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM8 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM9 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM9 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM10 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM10 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM11 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM11 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM12 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM12 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketM13 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketM13 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim LIt_cboChuketD1 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD1 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD2 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD2 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD3 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD3 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD4 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD4 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD5 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD5 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD6 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD6 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD7 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD7 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD8 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD8 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD9 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD9 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD10 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD10 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD11 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD11 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD12 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD12 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD13 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD13 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD14 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD14 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD15 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD15 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD16 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD16 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD17 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD17 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD18 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD18 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD19 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD19 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD20 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD20 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD21 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD21 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD22 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD22 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD23 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD23 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD24 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD24 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD25 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD25 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD26 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD26 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD27 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD27 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD28 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD28 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD29 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD29 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim LIt_cboChuketD30 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SIt_cboChuketD30 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        lblDaijinHjo.Size = New System.Drawing.Size(95, 19)
        lblDaijinHjo.TabIndex = 232
        lblDaijinHjo.Text = "大蔵大臣補助"
        lblDaijinHjo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBugyoTorisk
        '
        lblBugyoTorisk.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblBugyoTorisk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblBugyoTorisk.ForeColor = System.Drawing.Color.Blue
        lblBugyoTorisk.Location = New System.Drawing.Point(403, 11)
        lblBugyoTorisk.Name = "lblBugyoTorisk"
        lblBugyoTorisk.Size = New System.Drawing.Size(95, 19)
        lblBugyoTorisk.TabIndex = 187
        lblBugyoTorisk.Text = "奉行取引先"
        lblBugyoTorisk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MinistryAuxText
        '
        MinistryAuxText.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        MinistryAuxText.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        MinistryAuxText.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        MinistryAuxText.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        MinistryAuxText.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        MinistryAuxText.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        MinistryAuxText.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        MinistryAuxText.HighlightText = True
        MinistryAuxText.ImeMode = System.Windows.Forms.ImeMode.Disable
        MinistryAuxText.Location = New System.Drawing.Point(498, 15)
        MinistryAuxText.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        MinistryAuxText.Name = "txtDaijinHjo"
        MinistryAuxText.Size = New System.Drawing.Size(57, 19)
        MinistryAuxText.TabIndex = 74
        MinistryAuxText.Text = "1234"
        '
        'YayoiAuxText
        '
        YayoiAuxText.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        YayoiAuxText.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        YayoiAuxText.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        YayoiAuxText.DropDown.AllowDrop = False
        YayoiAuxText.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        YayoiAuxText.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        YayoiAuxText.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        YayoiAuxText.HighlightText = True
        YayoiAuxText.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        YayoiAuxText.Location = New System.Drawing.Point(104, 11)
        YayoiAuxText.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        YayoiAuxText.Name = "txtYayoiHjo"
        YayoiAuxText.Size = New System.Drawing.Size(199, 19)
        YayoiAuxText.TabIndex = 71
        YayoiAuxText.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫ"
        '
        'pnlSeqsk
        '
        pnlSeqsk.Controls.Add(Label30)
        pnlSeqsk.Controls.Add(Label59)
        pnlSeqsk.Controls.Add(txtChuketKaisyuCd)
        pnlSeqsk.Controls.Add(cboNyukinGrpKbn)
        pnlSeqsk.Controls.Add(Label8)
        pnlSeqsk.Controls.Add(lblSeqskRm)
        pnlSeqsk.Controls.Add(BillingCustomerCodeBox)
        pnlSeqsk.Controls.Add(Label52)
        pnlSeqsk.Controls.Add(Label51)
        pnlSeqsk.Controls.Add(lblKaisyuTudo)
        pnlSeqsk.Controls.Add(Label53)
        pnlSeqsk.Controls.Add(PerInvoiceCollectionCodeBox)
        pnlSeqsk.Controls.Add(Label50)
        pnlSeqsk.Controls.Add(ParentAccountCheck)
        pnlSeqsk.Controls.Add(Label49)
        pnlSeqsk.Controls.Add(Label58)
        pnlSeqsk.Controls.Add(pnlSime)
        pnlSeqsk.Controls.Add(Label57)
        pnlSeqsk.Controls.Add(Label75)
        pnlSeqsk.Controls.Add(Label45)
        pnlSeqsk.Controls.Add(Label56)
        pnlSeqsk.Controls.Add(cboSimeYmd1)
        pnlSeqsk.Controls.Add(Label55)
        pnlSeqsk.Controls.Add(cboSimeYmd2)
        pnlSeqsk.Controls.Add(txtYsn_r_day)
        pnlSeqsk.Controls.Add(cboSimeYmd3)
        pnlSeqsk.Controls.Add(txtYsn_t_day)
        pnlSeqsk.Controls.Add(Label29)
        pnlSeqsk.Controls.Add(Label31)
        pnlSeqsk.Controls.Add(Label32)
        pnlSeqsk.Controls.Add(txtYsn_t_gak)
        pnlSeqsk.Controls.Add(cboChuketM)
        pnlSeqsk.Controls.Add(txtYsn_r_gak)
        pnlSeqsk.Controls.Add(Label37)
        pnlSeqsk.Controls.Add(btnYoteiKakunin)
        pnlSeqsk.Controls.Add(Label35)
        pnlSeqsk.Controls.Add(Label54)
        pnlSeqsk.Controls.Add(cboChuketD)
        pnlSeqsk.Controls.Add(Label48)
        pnlSeqsk.Controls.Add(cboHonketM)
        pnlSeqsk.Controls.Add(txtHonketKaisyuCd)
        pnlSeqsk.Controls.Add(Label78)
        pnlSeqsk.Controls.Add(Label77)
        pnlSeqsk.Controls.Add(Label47)
        pnlSeqsk.Controls.Add(cboHonketD)
        pnlSeqsk.Controls.Add(Label46)
        pnlSeqsk.Controls.Add(txtKaisyuCd1)
        pnlSeqsk.Controls.Add(txtKaisyuCd3)
        pnlSeqsk.Controls.Add(txtKaisyuCd2)
        pnlSeqsk.Dock = System.Windows.Forms.DockStyle.Top
        pnlSeqsk.Location = New System.Drawing.Point(0, 335)
        pnlSeqsk.Name = "pnlSeqsk"
        pnlSeqsk.Size = New System.Drawing.Size(788, 183)
        pnlSeqsk.TabIndex = 1
        '
        'Label30
        '
        Label30.AutoSize = True
        Label30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label30.ForeColor = System.Drawing.Color.Blue
        Label30.Location = New System.Drawing.Point(25, 5)
        Label30.Name = "Label30"
        Label30.Size = New System.Drawing.Size(41, 12)
        Label30.TabIndex = 231
        Label30.Text = "（青字"
        '
        'Label59
        '
        Label59.AutoSize = True
        Label59.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label59.ForeColor = System.Drawing.Color.Black
        Label59.Location = New System.Drawing.Point(69, 5)
        Label59.Name = "Label59"
        Label59.Size = New System.Drawing.Size(245, 12)
        Label59.TabIndex = 232
        Label59.Text = "は請求先として使用する得意先のみ設定可）"
        '
        'txtChuketKaisyuCd
        '
        txtChuketKaisyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        txtChuketKaisyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        txtChuketKaisyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        txtChuketKaisyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        txtChuketKaisyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        txtChuketKaisyuCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        txtChuketKaisyuCd.Format = "Aa9#"
        txtChuketKaisyuCd.HighlightText = True
        txtChuketKaisyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        txtChuketKaisyuCd.Location = New System.Drawing.Point(410, 106)
        txtChuketKaisyuCd.MaxLength = 4
        txtChuketKaisyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        txtChuketKaisyuCd.Name = "txtChuketKaisyuCd"
        txtChuketKaisyuCd.orgInvalidCdClear = True
        txtChuketKaisyuCd.orgLabelNm1 = Nothing
        txtChuketKaisyuCd.orgLabelNm2 = Nothing
        txtChuketKaisyuCd.orgLabelRm = Nothing
        txtChuketKaisyuCd.orgNeedKeyDownSansyo = True
        txtChuketKaisyuCd.orgNeedValidCheck = True
        txtChuketKaisyuCd.orgNeedZaikoYou = False
        txtChuketKaisyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        txtChuketKaisyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kaisyu
        txtChuketKaisyuCd.Size = New System.Drawing.Size(60, 19)
        txtChuketKaisyuCd.TabIndex = 46
        txtChuketKaisyuCd.Text = "1234"
        '
        'cboNyukinGrpKbn
        '
        cboNyukinGrpKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        cboNyukinGrpKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        cboNyukinGrpKbn.DropDown.AllowResize = False
        cboNyukinGrpKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        cboNyukinGrpKbn.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        cboNyukinGrpKbn.HighlightText = True
        cboNyukinGrpKbn.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        cboNyukinGrpKbn.ListHeaderPane.Visible = False
        cboNyukinGrpKbn.Location = New System.Drawing.Point(104, 44)
        cboNyukinGrpKbn.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        cboNyukinGrpKbn.Name = "cboNyukinGrpKbn"
        cboNyukinGrpKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        cboNyukinGrpKbn.Size = New System.Drawing.Size(111, 19)
        cboNyukinGrpKbn.TabIndex = 35
        cboNyukinGrpKbn.Text = "KKKKKKKKKQ"
        '
        'Label8
        '
        Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label8.ForeColor = System.Drawing.Color.Blue
        Label8.Location = New System.Drawing.Point(9, 23)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(95, 19)
        Label8.TabIndex = 87
        Label8.Text = "請求先"
        Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSeqskRm
        '
        lblSeqskRm.AutoSize = True
        lblSeqskRm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblSeqskRm.Location = New System.Drawing.Point(412, 23)
        lblSeqskRm.Name = "lblSeqskRm"
        lblSeqskRm.Size = New System.Drawing.Size(119, 13)
        lblSeqskRm.TabIndex = 42
        lblSeqskRm.Text = "請求先略名８９０"
        '
        'BillingCustomerCodeBox
        '
        BillingCustomerCodeBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        BillingCustomerCodeBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        BillingCustomerCodeBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        BillingCustomerCodeBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        BillingCustomerCodeBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        BillingCustomerCodeBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        BillingCustomerCodeBox.Format = "Aa9#"
        BillingCustomerCodeBox.HighlightText = True
        BillingCustomerCodeBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        BillingCustomerCodeBox.Location = New System.Drawing.Point(281, 21)
        BillingCustomerCodeBox.MaxLength = 14
        BillingCustomerCodeBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        BillingCustomerCodeBox.Name = "txtSeqskCd"
        BillingCustomerCodeBox.orgInvalidCdClear = True
        BillingCustomerCodeBox.orgLabelNm1 = Nothing
        BillingCustomerCodeBox.orgLabelNm2 = Nothing
        BillingCustomerCodeBox.orgLabelRm = lblSeqskRm
        BillingCustomerCodeBox.orgNeedKeyDownSansyo = True
        BillingCustomerCodeBox.orgNeedValidCheck = False
        BillingCustomerCodeBox.orgNeedZaikoYou = False
        BillingCustomerCodeBox.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        BillingCustomerCodeBox.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
        BillingCustomerCodeBox.Size = New System.Drawing.Size(129, 19)
        BillingCustomerCodeBox.TabIndex = 34
        BillingCustomerCodeBox.Text = "12345678901234"
        '
        'Label52
        '
        Label52.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label52.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label52.ForeColor = System.Drawing.Color.Blue
        Label52.Location = New System.Drawing.Point(205, 106)
        Label52.Name = "Label52"
        Label52.Size = New System.Drawing.Size(70, 19)
        Label52.TabIndex = 123
        Label52.Text = "中間決算"
        Label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label51
        '
        Label51.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label51.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label51.ForeColor = System.Drawing.Color.Black
        Label51.Location = New System.Drawing.Point(45, 144)
        Label51.Name = "Label51"
        Label51.Size = New System.Drawing.Size(44, 19)
        Label51.TabIndex = 124
        Label51.Text = "締３"
        Label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKaisyuTudo
        '
        lblKaisyuTudo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        lblKaisyuTudo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        lblKaisyuTudo.ForeColor = System.Drawing.Color.Blue
        lblKaisyuTudo.Location = New System.Drawing.Point(354, 65)
        lblKaisyuTudo.Name = "lblKaisyuTudo"
        lblKaisyuTudo.Size = New System.Drawing.Size(95, 19)
        lblKaisyuTudo.TabIndex = 230
        lblKaisyuTudo.Text = "都度回収方法"
        lblKaisyuTudo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label53
        '
        Label53.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label53.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label53.ForeColor = System.Drawing.Color.Blue
        Label53.Location = New System.Drawing.Point(205, 126)
        Label53.Name = "Label53"
        Label53.Size = New System.Drawing.Size(70, 19)
        Label53.TabIndex = 121
        Label53.Text = "本決算"
        Label53.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PerInvoiceCollectionCodeBox
        '
        PerInvoiceCollectionCodeBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        PerInvoiceCollectionCodeBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        PerInvoiceCollectionCodeBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        PerInvoiceCollectionCodeBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        PerInvoiceCollectionCodeBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        PerInvoiceCollectionCodeBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        PerInvoiceCollectionCodeBox.Format = "Aa9#"
        PerInvoiceCollectionCodeBox.HighlightText = True
        PerInvoiceCollectionCodeBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        PerInvoiceCollectionCodeBox.Location = New System.Drawing.Point(450, 65)
        PerInvoiceCollectionCodeBox.MaxLength = 4
        PerInvoiceCollectionCodeBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        PerInvoiceCollectionCodeBox.Name = "txtKaisyuCdTudo"
        PerInvoiceCollectionCodeBox.orgInvalidCdClear = True
        PerInvoiceCollectionCodeBox.orgLabelNm1 = Nothing
        PerInvoiceCollectionCodeBox.orgLabelNm2 = Nothing
        PerInvoiceCollectionCodeBox.orgLabelRm = Nothing
        PerInvoiceCollectionCodeBox.orgNeedKeyDownSansyo = True
        PerInvoiceCollectionCodeBox.orgNeedValidCheck = True
        PerInvoiceCollectionCodeBox.orgNeedZaikoYou = False
        PerInvoiceCollectionCodeBox.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        PerInvoiceCollectionCodeBox.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kaisyu
        PerInvoiceCollectionCodeBox.Size = New System.Drawing.Size(60, 19)
        PerInvoiceCollectionCodeBox.TabIndex = 37
        PerInvoiceCollectionCodeBox.Text = "1234"
        '
        'Label50
        '
        Label50.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label50.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label50.ForeColor = System.Drawing.Color.Black
        Label50.Location = New System.Drawing.Point(45, 124)
        Label50.Name = "Label50"
        Label50.Size = New System.Drawing.Size(44, 19)
        Label50.TabIndex = 122
        Label50.Text = "締２"
        Label50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ParentAccountCheck
        '
        ParentAccountCheck.AutoSize = True
        ParentAccountCheck.Checked = True
        ParentAccountCheck.CheckState = System.Windows.Forms.CheckState.Checked
        ParentAccountCheck.Location = New System.Drawing.Point(111, 23)
        ParentAccountCheck.Name = "chkOyaFl"
        ParentAccountCheck.Size = New System.Drawing.Size(166, 17)
        ParentAccountCheck.TabIndex = 33
        ParentAccountCheck.Text = "請求先として使用する"
        ParentAccountCheck.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Label49.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label49.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label49.ForeColor = System.Drawing.Color.Black
        Label49.Location = New System.Drawing.Point(45, 104)
        Label49.Name = "Label49"
        Label49.Size = New System.Drawing.Size(44, 19)
        Label49.TabIndex = 125
        Label49.Text = "締１"
        Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label58
        '
        Label58.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Label58.Location = New System.Drawing.Point(514, 65)
        Label58.Name = "Label58"
        Label58.Size = New System.Drawing.Size(2, 101)
        Label58.TabIndex = 228
        '
        'pnlSime
        '
        pnlSime.Controls.Add(radSimeTuki)
        pnlSime.Controls.Add(radSimeSyu)
        pnlSime.Controls.Add(radSimeTudo)
        pnlSime.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        pnlSime.Location = New System.Drawing.Point(104, 65)
        pnlSime.Name = "pnlSime"
        pnlSime.Size = New System.Drawing.Size(247, 19)
        pnlSime.TabIndex = 36
        '
        'radSimeTuki
        '
        radSimeTuki.AutoSize = True
        radSimeTuki.BackColor = System.Drawing.Color.Transparent
        radSimeTuki.Location = New System.Drawing.Point(9, 1)
        radSimeTuki.Name = "radSimeTuki"
        radSimeTuki.Size = New System.Drawing.Size(67, 17)
        radSimeTuki.TabIndex = 0
        radSimeTuki.TabStop = True
        radSimeTuki.Text = "月締め"
        radSimeTuki.UseVisualStyleBackColor = False
        '
        'radSimeSyu
        '
        radSimeSyu.AutoSize = True
        radSimeSyu.BackColor = System.Drawing.Color.Transparent
        radSimeSyu.Location = New System.Drawing.Point(83, 1)
        radSimeSyu.Name = "radSimeSyu"
        radSimeSyu.Size = New System.Drawing.Size(67, 17)
        radSimeSyu.TabIndex = 1
        radSimeSyu.TabStop = True
        radSimeSyu.Text = "週締め"
        radSimeSyu.UseVisualStyleBackColor = False
        '
        'radSimeTudo
        '
        radSimeTudo.AutoSize = True
        radSimeTudo.BackColor = System.Drawing.Color.Transparent
        radSimeTudo.Location = New System.Drawing.Point(157, 1)
        radSimeTudo.Name = "radSimeTudo"
        radSimeTudo.Size = New System.Drawing.Size(81, 17)
        radSimeTudo.TabIndex = 2
        radSimeTudo.TabStop = True
        radSimeTudo.Text = "都度請求"
        radSimeTudo.UseVisualStyleBackColor = False
        '
        'Label57
        '
        Label57.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label57.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label57.ForeColor = System.Drawing.Color.Blue
        Label57.Location = New System.Drawing.Point(518, 65)
        Label57.Name = "Label57"
        Label57.Size = New System.Drawing.Size(95, 19)
        Label57.TabIndex = 227
        Label57.Text = "与信限度"
        Label57.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label75
        '
        Label75.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label75.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label75.ForeColor = System.Drawing.Color.Blue
        Label75.Location = New System.Drawing.Point(9, 44)
        Label75.Name = "Label75"
        Label75.Size = New System.Drawing.Size(95, 19)
        Label75.TabIndex = 120
        Label75.Text = "入金ｸﾞﾙｰﾌﾟ"
        Label75.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label45
        '
        Label45.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label45.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label45.ForeColor = System.Drawing.Color.Blue
        Label45.Location = New System.Drawing.Point(9, 65)
        Label45.Name = "Label45"
        Label45.Size = New System.Drawing.Size(95, 19)
        Label45.TabIndex = 120
        Label45.Text = "締切"
        Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label56
        '
        Label56.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label56.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label56.ForeColor = System.Drawing.Color.Blue
        Label56.Location = New System.Drawing.Point(518, 125)
        Label56.Name = "Label56"
        Label56.Size = New System.Drawing.Size(54, 19)
        Label56.TabIndex = 226
        Label56.Text = "臨時"
        Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSimeYmd1
        '
        cboSimeYmd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        cboSimeYmd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        cboSimeYmd1.DropDown.AllowResize = False
        cboSimeYmd1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboSimeYmd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        cboSimeYmd1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        cboSimeYmd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        cboSimeYmd1.ListHeaderPane.Visible = False
        cboSimeYmd1.Location = New System.Drawing.Point(89, 104)
        cboSimeYmd1.Name = "cboSimeYmd1"
        cboSimeYmd1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        cboSimeYmd1.Size = New System.Drawing.Size(45, 19)
        cboSimeYmd1.TabIndex = 38
        '
        'Label55
        '
        Label55.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label55.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label55.ForeColor = System.Drawing.Color.Blue
        Label55.Location = New System.Drawing.Point(518, 105)
        Label55.Name = "Label55"
        Label55.Size = New System.Drawing.Size(54, 19)
        Label55.TabIndex = 225
        Label55.Text = "常備"
        Label55.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSimeYmd2
        '
        cboSimeYmd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        cboSimeYmd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        cboSimeYmd2.DropDown.AllowResize = False
        cboSimeYmd2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboSimeYmd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        cboSimeYmd2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        cboSimeYmd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        cboSimeYmd2.ListHeaderPane.Visible = False
        cboSimeYmd2.Location = New System.Drawing.Point(89, 124)
        cboSimeYmd2.Name = "cboSimeYmd2"
        cboSimeYmd2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        cboSimeYmd2.Size = New System.Drawing.Size(45, 19)
        cboSimeYmd2.TabIndex = 40
        '
        'txtYsn_r_day
        '
        txtYsn_r_day.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        txtYsn_r_day.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        txtYsn_r_day.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        txtYsn_r_day.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        txtYsn_r_day.ImeMode = System.Windows.Forms.ImeMode.Disable
        txtYsn_r_day.Location = New System.Drawing.Point(572, 125)
        txtYsn_r_day.Name = "txtYsn_r_day"
        txtYsn_r_day.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyEmptyValue
        txtYsn_r_day.orgMaxValue = "9999/12/31"
        txtYsn_r_day.orgMinValue = "0001/01/01"
        txtYsn_r_day.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        txtYsn_r_day.Size = New System.Drawing.Size(99, 19)
        txtYsn_r_day.Spin.AllowSpin = False
        txtYsn_r_day.TabIndex = 52
        txtYsn_r_day.Value = Nothing
        '
        'cboSimeYmd3
        '
        cboSimeYmd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        cboSimeYmd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        cboSimeYmd3.DropDown.AllowResize = False
        cboSimeYmd3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboSimeYmd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        cboSimeYmd3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        cboSimeYmd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        cboSimeYmd3.ListHeaderPane.Visible = False
        cboSimeYmd3.Location = New System.Drawing.Point(89, 144)
        cboSimeYmd3.Name = "cboSimeYmd3"
        cboSimeYmd3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        cboSimeYmd3.Size = New System.Drawing.Size(45, 19)
        cboSimeYmd3.TabIndex = 42
        '
        'txtYsn_t_day
        '
        txtYsn_t_day.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        txtYsn_t_day.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        txtYsn_t_day.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        txtYsn_t_day.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        txtYsn_t_day.ImeMode = System.Windows.Forms.ImeMode.Disable
        txtYsn_t_day.Location = New System.Drawing.Point(572, 105)
        txtYsn_t_day.Name = "txtYsn_t_day"
        txtYsn_t_day.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyEmptyValue
        txtYsn_t_day.orgMaxValue = "9999/12/31"
        txtYsn_t_day.orgMinValue = "0001/01/01"
        txtYsn_t_day.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        txtYsn_t_day.Size = New System.Drawing.Size(99, 19)
        txtYsn_t_day.Spin.AllowSpin = False
        txtYsn_t_day.TabIndex = 50
        txtYsn_t_day.Value = Nothing
        '
        'Label29
        '
        Label29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Label29.Location = New System.Drawing.Point(0, 171)
        Label29.Name = "Label29"
        Label29.Size = New System.Drawing.Size(745, 2)
        Label29.TabIndex = 188
        '
        'Label31
        '
        Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label31.ForeColor = System.Drawing.Color.Blue
        Label31.Location = New System.Drawing.Point(572, 87)
        Label31.Name = "Label31"
        Label31.Size = New System.Drawing.Size(98, 19)
        Label31.TabIndex = 222
        Label31.Text = "終了日"
        Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label32.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label32.ForeColor = System.Drawing.Color.Blue
        Label32.Location = New System.Drawing.Point(672, 87)
        Label32.Name = "Label32"
        Label32.Size = New System.Drawing.Size(135, 19)
        Label32.TabIndex = 196
        Label32.Text = "与信限度額"
        Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtYsn_t_gak
        '
        txtYsn_t_gak.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        txtYsn_t_gak.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {3, 3, 3, 0}
        txtYsn_t_gak.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        txtYsn_t_gak.Fields.DecimalPart.MaxDigits = 0
        txtYsn_t_gak.Fields.IntegerPart.GroupSizes = New Integer() {0}
        txtYsn_t_gak.Fields.IntegerPart.MaxDigits = 12
        txtYsn_t_gak.Fields.IntegerPart.MinDigits = 1
        txtYsn_t_gak.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        txtYsn_t_gak.HighlightText = True
        txtYsn_t_gak.ImeMode = System.Windows.Forms.ImeMode.Disable
        txtYsn_t_gak.Location = New System.Drawing.Point(672, 105)
        txtYsn_t_gak.Name = "txtYsn_t_gak"
        txtYsn_t_gak.orgDisableArrowKeys = False
        txtYsn_t_gak.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyEmptyValue
        txtYsn_t_gak.orgMaxValue = New Decimal(New Integer() {-727379969, 232, 0, 0})
        txtYsn_t_gak.orgMinValue = New Decimal(New Integer() {-727379969, 232, 0, -2147483648})
        txtYsn_t_gak.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {DropDownButton7})
        txtYsn_t_gak.Size = New System.Drawing.Size(135, 19)
        txtYsn_t_gak.TabIndex = 51
        txtYsn_t_gak.Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        DropDownButton7.Name = "DropDownButton7"
        '
        'cboChuketM
        '
        cboChuketM.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        cboChuketM.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        cboChuketM.DropDown.AllowResize = False
        cboChuketM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboChuketM.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        cboChuketM.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        cboChuketM.ImeMode = System.Windows.Forms.ImeMode.Disable
        SIt_cboChuketM1.Value = ""
        LIt_cboChuketM1.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM1})
        SIt_cboChuketM2.Value = "01"
        LIt_cboChuketM2.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM2})
        SIt_cboChuketM3.Value = "02"
        LIt_cboChuketM3.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM3})
        SIt_cboChuketM4.Value = "03"
        LIt_cboChuketM4.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM4})
        SIt_cboChuketM5.Value = "04"
        LIt_cboChuketM5.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM5})
        SIt_cboChuketM6.Value = "05"
        LIt_cboChuketM6.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM6})
        SIt_cboChuketM7.Value = "06"
        LIt_cboChuketM7.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM7})
        SIt_cboChuketM8.Value = "07"
        LIt_cboChuketM8.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM8})
        SIt_cboChuketM9.Value = "08"
        LIt_cboChuketM9.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM9})
        SIt_cboChuketM10.Value = "09"
        LIt_cboChuketM10.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM10})
        SIt_cboChuketM11.Value = "10"
        LIt_cboChuketM11.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM11})
        SIt_cboChuketM12.Value = "11"
        LIt_cboChuketM12.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM12})
        SIt_cboChuketM13.Value = "12"
        LIt_cboChuketM13.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketM13})
        cboChuketM.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {LIt_cboChuketM1, LIt_cboChuketM2, LIt_cboChuketM3, LIt_cboChuketM4, LIt_cboChuketM5, LIt_cboChuketM6, LIt_cboChuketM7, LIt_cboChuketM8, LIt_cboChuketM9, LIt_cboChuketM10, LIt_cboChuketM11, LIt_cboChuketM12, LIt_cboChuketM13})
        cboChuketM.ListHeaderPane.Visible = False
        cboChuketM.Location = New System.Drawing.Point(276, 106)
        cboChuketM.Name = "cboChuketM"
        cboChuketM.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        cboChuketM.Size = New System.Drawing.Size(45, 19)
        cboChuketM.TabIndex = 44
        '
        'txtYsn_r_gak
        '
        txtYsn_r_gak.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        txtYsn_r_gak.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer() {3, 3, 3, 0}
        txtYsn_r_gak.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2})
        txtYsn_r_gak.Fields.DecimalPart.MaxDigits = 0
        txtYsn_r_gak.Fields.IntegerPart.GroupSizes = New Integer() {0}
        txtYsn_r_gak.Fields.IntegerPart.MaxDigits = 12
        txtYsn_r_gak.Fields.IntegerPart.MinDigits = 1
        txtYsn_r_gak.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        txtYsn_r_gak.HighlightText = True
        txtYsn_r_gak.ImeMode = System.Windows.Forms.ImeMode.Disable
        txtYsn_r_gak.Location = New System.Drawing.Point(672, 125)
        txtYsn_r_gak.Name = "txtYsn_r_gak"
        txtYsn_r_gak.orgDisableArrowKeys = False
        txtYsn_r_gak.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ApplyEmptyValue
        txtYsn_r_gak.orgMaxValue = New Decimal(New Integer() {-727379969, 232, 0, 0})
        txtYsn_r_gak.orgMinValue = New Decimal(New Integer() {-727379969, 232, 0, -2147483648})
        txtYsn_r_gak.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {DropDownButton8})
        txtYsn_r_gak.Size = New System.Drawing.Size(135, 19)
        txtYsn_r_gak.TabIndex = 53
        txtYsn_r_gak.Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        DropDownButton8.Name = "DropDownButton8"
        '
        'Label37
        '
        Label37.AutoSize = True
        Label37.Location = New System.Drawing.Point(321, 109)
        Label37.Name = "Label37"
        Label37.Size = New System.Drawing.Size(21, 13)
        Label37.TabIndex = 199
        Label37.Text = "月"
        '
        'btnYoteiKakunin
        '
        btnYoteiKakunin.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        btnYoteiKakunin.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        btnYoteiKakunin.ForeColor = System.Drawing.Color.White
        btnYoteiKakunin.Location = New System.Drawing.Point(671, 63)
        btnYoteiKakunin.Name = "btnYoteiKakunin"
        btnYoteiKakunin.Size = New System.Drawing.Size(114, 23)
        btnYoteiKakunin.TabIndex = 219
        btnYoteiKakunin.TabStop = False
        btnYoteiKakunin.Text = "回収予定確認(&Y)"
        btnYoteiKakunin.UseVisualStyleBackColor = False
        '
        'Label35
        '
        Label35.AutoSize = True
        Label35.Location = New System.Drawing.Point(387, 109)
        Label35.Name = "Label35"
        Label35.Size = New System.Drawing.Size(21, 13)
        Label35.TabIndex = 200
        Label35.Text = "日"
        '
        'Label54
        '
        Label54.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label54.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label54.ForeColor = System.Drawing.Color.Blue
        Label54.Location = New System.Drawing.Point(276, 88)
        Label54.Name = "Label54"
        Label54.Size = New System.Drawing.Size(125, 17)
        Label54.TabIndex = 218
        Label54.Text = "月日"
        Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboChuketD
        '
        cboChuketD.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        cboChuketD.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        cboChuketD.DropDown.AllowResize = False
        cboChuketD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboChuketD.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        cboChuketD.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        cboChuketD.ImeMode = System.Windows.Forms.ImeMode.Disable
        SIt_cboChuketD1.Value = ""
        LIt_cboChuketD1.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD1})
        SIt_cboChuketD2.Value = "01"
        LIt_cboChuketD2.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD2})
        SIt_cboChuketD3.Value = "02"
        LIt_cboChuketD3.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD3})
        SIt_cboChuketD4.Value = "03"
        LIt_cboChuketD4.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD4})
        SIt_cboChuketD5.Value = "04"
        LIt_cboChuketD5.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD5})
        SIt_cboChuketD6.Value = "05"
        LIt_cboChuketD6.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD6})
        SIt_cboChuketD7.Value = "06"
        LIt_cboChuketD7.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD7})
        SIt_cboChuketD8.Value = "07"
        LIt_cboChuketD8.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD8})
        SIt_cboChuketD9.Value = "08"
        LIt_cboChuketD9.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD9})
        SIt_cboChuketD10.Value = "09"
        LIt_cboChuketD10.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD10})
        SIt_cboChuketD11.Value = "10"
        LIt_cboChuketD11.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD11})
        SIt_cboChuketD12.Value = "11"
        LIt_cboChuketD12.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD12})
        SIt_cboChuketD13.Value = "12"
        LIt_cboChuketD13.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD13})
        SIt_cboChuketD14.Value = "13"
        LIt_cboChuketD14.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD14})
        SIt_cboChuketD15.Value = "14"
        LIt_cboChuketD15.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD15})
        SIt_cboChuketD16.Value = "15"
        LIt_cboChuketD16.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD16})
        SIt_cboChuketD17.Value = "16"
        LIt_cboChuketD17.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD17})
        SIt_cboChuketD18.Value = "17"
        LIt_cboChuketD18.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD18})
        SIt_cboChuketD19.Value = "18"
        LIt_cboChuketD19.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD19})
        SIt_cboChuketD20.Value = "19"
        LIt_cboChuketD20.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD20})
        SIt_cboChuketD21.Value = "20"
        LIt_cboChuketD21.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD21})
        SIt_cboChuketD22.Value = "21"
        LIt_cboChuketD22.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD22})
        SIt_cboChuketD23.Value = "22"
        LIt_cboChuketD23.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD23})
        SIt_cboChuketD24.Value = "23"
        LIt_cboChuketD24.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD24})
        SIt_cboChuketD25.Value = "24"
        LIt_cboChuketD25.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD25})
        SIt_cboChuketD26.Value = "25"
        LIt_cboChuketD26.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD26})
        SIt_cboChuketD27.Value = "26"
        LIt_cboChuketD27.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD27})
        SIt_cboChuketD28.Value = "27"
        LIt_cboChuketD28.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD28})
        SIt_cboChuketD29.Value = "28"
        LIt_cboChuketD29.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD29})
        SIt_cboChuketD30.Value = "99"
        LIt_cboChuketD30.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SIt_cboChuketD30})
        cboChuketD.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {LIt_cboChuketD1, LIt_cboChuketD2, LIt_cboChuketD3, LIt_cboChuketD4, LIt_cboChuketD5, LIt_cboChuketD6, LIt_cboChuketD7, LIt_cboChuketD8, LIt_cboChuketD9, LIt_cboChuketD10, LIt_cboChuketD11, LIt_cboChuketD12, LIt_cboChuketD13, LIt_cboChuketD14, LIt_cboChuketD15, LIt_cboChuketD16, LIt_cboChuketD17, LIt_cboChuketD18, LIt_cboChuketD19, LIt_cboChuketD20, LIt_cboChuketD21, LIt_cboChuketD22, LIt_cboChuketD23, LIt_cboChuketD24, LIt_cboChuketD25, LIt_cboChuketD26, LIt_cboChuketD27, LIt_cboChuketD28, LIt_cboChuketD29, LIt_cboChuketD30})
        cboChuketD.ListHeaderPane.Visible = False
        cboChuketD.Location = New System.Drawing.Point(342, 106)
        cboChuketD.Name = "cboChuketD"
        cboChuketD.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        cboChuketD.Size = New System.Drawing.Size(45, 19)
        cboChuketD.TabIndex = 45
        '
        'Label48
        '
        Label48.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label48.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Label48.ForeColor = System.Drawing.Color.Blue
        Label48.Location = New System.Drawing.Point(410, 88)
        Label48.Name = "Label48"
        Label48.Size = New System.Drawing.Size(60, 17)
        Label48.TabIndex = 217
        Label48.Text = "回収方法"
        Label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboHonketM
        '
        cboHonketM.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        cboHonketM.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        cboHonketM.DropDown.AllowResize = False
        cboHonketM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboHonketM.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    End Sub

End Class
