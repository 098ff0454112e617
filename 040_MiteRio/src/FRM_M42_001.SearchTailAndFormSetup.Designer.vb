Partial Class FRM_M42_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    ' コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M42_001))
        Me.txtFindSirskBnrCd2.Location = New System.Drawing.Point(690, 49)
        Me.txtFindSirskBnrCd2.MaxLength = 4
        Me.txtFindSirskBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindSirskBnrCd2.Name = "txtFindSirskBnrCd2"
        Me.txtFindSirskBnrCd2.orgInvalidCdClear = True
        Me.txtFindSirskBnrCd2.orgLabelNm1 = Nothing
        Me.txtFindSirskBnrCd2.orgLabelNm2 = Nothing
        Me.txtFindSirskBnrCd2.orgLabelRm = Nothing
        Me.txtFindSirskBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtFindSirskBnrCd2.orgNeedValidCheck = False
        Me.txtFindSirskBnrCd2.orgNeedZaikoYou = False
        Me.txtFindSirskBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindSirskBnrCd2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr2
        Me.txtFindSirskBnrCd2.Size = New System.Drawing.Size(53, 19)
        Me.txtFindSirskBnrCd2.TabIndex = 7
        Me.txtFindSirskBnrCd2.Text = "1234"
        '
        'txtFindSirskBnrCd1
        '
        Me.txtFindSirskBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtFindSirskBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFindSirskBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindSirskBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Ellipsis
        Me.txtFindSirskBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFindSirskBnrCd1.Format = "Aa9#"
        Me.txtFindSirskBnrCd1.HighlightText = True
        Me.txtFindSirskBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindSirskBnrCd1.Location = New System.Drawing.Point(690, 29)
        Me.txtFindSirskBnrCd1.MaxLength = 4
        Me.txtFindSirskBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindSirskBnrCd1.Name = "txtFindSirskBnrCd1"
        Me.txtFindSirskBnrCd1.orgInvalidCdClear = True
        Me.txtFindSirskBnrCd1.orgLabelNm1 = Nothing
        Me.txtFindSirskBnrCd1.orgLabelNm2 = Nothing
        Me.txtFindSirskBnrCd1.orgLabelRm = Nothing
        Me.txtFindSirskBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtFindSirskBnrCd1.orgNeedValidCheck = False
        Me.txtFindSirskBnrCd1.orgNeedZaikoYou = False
        Me.txtFindSirskBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindSirskBnrCd1.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr1
        Me.txtFindSirskBnrCd1.Size = New System.Drawing.Size(53, 19)
        Me.txtFindSirskBnrCd1.TabIndex = 6
        Me.txtFindSirskBnrCd1.Text = "1234"
        '
        'lblItiranHinBnr5
        '
        Me.lblItiranHinBnr5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr5.Location = New System.Drawing.Point(749, 49)
        Me.lblItiranHinBnr5.Name = "lblItiranHinBnr5"
        Me.lblItiranHinBnr5.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr5.TabIndex = 75
        Me.lblItiranHinBnr5.Text = "仕入先分類5"
        Me.lblItiranHinBnr5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label26.Location = New System.Drawing.Point(17, 69)
        Label26.Name = "Label26"
        Label26.Size = New System.Drawing.Size(80, 19)
        Label26.TabIndex = 75
        Label26.Text = "国内/海外"
        Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label70
        '
        Label70.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label70.Location = New System.Drawing.Point(334, 69)
        Label70.Name = "Label70"
        Label70.Size = New System.Drawing.Size(70, 19)
        Label70.TabIndex = 75
        Label70.Text = "住所"
        Label70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label69
        '
        Label69.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label69.Location = New System.Drawing.Point(17, 49)
        Label69.Name = "Label69"
        Label69.Size = New System.Drawing.Size(80, 19)
        Label69.TabIndex = 75
        Label69.Text = "税処理区分"
        Label69.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label68
        '
        Label68.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label68.Location = New System.Drawing.Point(17, 29)
        Label68.Name = "Label68"
        Label68.Size = New System.Drawing.Size(80, 19)
        Label68.TabIndex = 75
        Label68.Text = "締切形式"
        Label68.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label67
        '
        Label67.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label67.Location = New System.Drawing.Point(439, 49)
        Label67.Name = "Label67"
        Label67.Size = New System.Drawing.Size(50, 19)
        Label67.TabIndex = 75
        Label67.Text = "締日"
        Label67.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label62
        '
        Label62.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label62.Location = New System.Drawing.Point(334, 29)
        Label62.Name = "Label62"
        Label62.Size = New System.Drawing.Size(70, 19)
        Label62.TabIndex = 75
        Label62.Text = "支払先"
        Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label63
        '
        Label63.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label63.Location = New System.Drawing.Point(749, 69)
        Label63.Name = "Label63"
        Label63.Size = New System.Drawing.Size(87, 19)
        Label63.TabIndex = 75
        Label63.Text = "地区"
        Label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr4
        '
        Me.lblItiranHinBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr4.Location = New System.Drawing.Point(749, 29)
        Me.lblItiranHinBnr4.Name = "lblItiranHinBnr4"
        Me.lblItiranHinBnr4.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr4.TabIndex = 75
        Me.lblItiranHinBnr4.Text = "仕入先分類4"
        Me.lblItiranHinBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr3
        '
        Me.lblItiranHinBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr3.Location = New System.Drawing.Point(602, 69)
        Me.lblItiranHinBnr3.Name = "lblItiranHinBnr3"
        Me.lblItiranHinBnr3.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr3.TabIndex = 75
        Me.lblItiranHinBnr3.Text = "仕入先分類3"
        Me.lblItiranHinBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr2
        '
        Me.lblItiranHinBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr2.Location = New System.Drawing.Point(602, 49)
        Me.lblItiranHinBnr2.Name = "lblItiranHinBnr2"
        Me.lblItiranHinBnr2.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr2.TabIndex = 75
        Me.lblItiranHinBnr2.Text = "仕入先分類2"
        Me.lblItiranHinBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr1
        '
        Me.lblItiranHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr1.Location = New System.Drawing.Point(602, 29)
        Me.lblItiranHinBnr1.Name = "lblItiranHinBnr1"
        Me.lblItiranHinBnr1.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr1.TabIndex = 75
        Me.lblItiranHinBnr1.Text = "仕入先分類1"
        Me.lblItiranHinBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboItiranJigyou
        '
        Me.cboItiranJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.cboItiranJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranJigyou.DropDown.AllowResize = False
        Me.cboItiranJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboItiranJigyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboItiranJigyou.ListHeaderPane.Visible = False
        Me.cboItiranJigyou.Location = New System.Drawing.Point(159, 4)
        Me.cboItiranJigyou.Name = "cboItiranJigyou"
        Me.cboItiranJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboItiranJigyou.Size = New System.Drawing.Size(120, 19)
        Me.cboItiranJigyou.TabIndex = 0
        '
        'radSearchCd
        '
        Me.radSearchCd.AutoSize = True
        Me.radSearchCd.Location = New System.Drawing.Point(90, 26)
        Me.radSearchCd.Name = "radSearchCd"
        Me.radSearchCd.Size = New System.Drawing.Size(67, 17)
        Me.radSearchCd.TabIndex = 1
        Me.radSearchCd.TabStop = True
        Me.radSearchCd.Text = "コード"
        Me.radSearchCd.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(436, 28)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 13)
        Me.Label17.TabIndex = 77
        Me.Label17.Text = "を含む"
        '
        'radSearchKm
        '
        Me.radSearchKm.AutoSize = True
        Me.radSearchKm.Location = New System.Drawing.Point(231, 26)
        Me.radSearchKm.Name = "radSearchKm"
        Me.radSearchKm.Size = New System.Drawing.Size(53, 17)
        Me.radSearchKm.TabIndex = 3
        Me.radSearchKm.TabStop = True
        Me.radSearchKm.Text = "カナ"
        Me.radSearchKm.UseVisualStyleBackColor = True
        '
        'txtJoken
        '
        Me.txtJoken.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtJoken.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJoken.DropDown.AllowDrop = False
        Me.txtJoken.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Ellipsis
        Me.txtJoken.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJoken.Format = "Aa9"
        Me.txtJoken.HighlightText = True
        Me.txtJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJoken.Location = New System.Drawing.Point(294, 25)
        Me.txtJoken.MaxLength = 80
        Me.txtJoken.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJoken.Name = "txtJoken"
        Me.txtJoken.Size = New System.Drawing.Size(136, 19)
        Me.txtJoken.TabIndex = 4
        Me.txtJoken.Text = "9999"
        '
        'radSearchNm
        '
        Me.radSearchNm.AutoSize = True
        Me.radSearchNm.Location = New System.Drawing.Point(167, 26)
        Me.radSearchNm.Name = "radSearchNm"
        Me.radSearchNm.Size = New System.Drawing.Size(53, 17)
        Me.radSearchNm.TabIndex = 2
        Me.radSearchNm.TabStop = True
        Me.radSearchNm.Text = "名称"
        Me.radSearchNm.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(9, 7)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 13)
        Me.Label19.TabIndex = 76
        Me.Label19.Text = "検索条件"
        '
        'btnHyoji
        '
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(513, 10)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(100, 30)
        Me.btnHyoji.TabIndex = 5
        Me.btnHyoji.Text = "表示(F1)"
        Me.btnHyoji.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(91, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 19)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "事業所"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSetumei
        '
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 531)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(905, 35)
        Me.pnlSetumei.TabIndex = 49
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(793, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'Label37
        '
        Label37.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label37.ForeColor = System.Drawing.Color.Black
        Label37.Location = New System.Drawing.Point(9, 251)
        Label37.Name = "Label37"
        Label37.Size = New System.Drawing.Size(95, 19)
        Label37.TabIndex = 234
        Label37.Text = "備考2"
        Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label48
        '
        Label48.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Label48.ForeColor = System.Drawing.Color.Black
        Label48.Location = New System.Drawing.Point(9, 273)
        Label48.Name = "Label48"
        Label48.Size = New System.Drawing.Size(95, 19)
        Label48.TabIndex = 235
        Label48.Text = "備考3"
        Label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou2
        '
        Me.txtBikou2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtBikou2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtBikou2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou2.DropDown.AllowDrop = False
        Me.txtBikou2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Ellipsis
        Me.txtBikou2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou2.HighlightText = True
        Me.txtBikou2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou2.Location = New System.Drawing.Point(104, 251)
        Me.txtBikou2.MaxLength = 200
        Me.txtBikou2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou2.Name = "txtBikou2"
        Me.txtBikou2.Size = New System.Drawing.Size(686, 19)
        Me.txtBikou2.TabIndex = 19
        Me.txtBikou2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtBikou3
        '
        Me.txtBikou3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtBikou3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtBikou3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou3.DropDown.AllowDrop = False
        Me.txtBikou3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Ellipsis
        Me.txtBikou3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou3.HighlightText = True
        Me.txtBikou3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou3.Location = New System.Drawing.Point(104, 273)
        Me.txtBikou3.MaxLength = 200
        Me.txtBikou3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou3.Name = "txtBikou3"
        Me.txtBikou3.Size = New System.Drawing.Size(686, 19)
        Me.txtBikou3.TabIndex = 20
        Me.txtBikou3.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'FRM_M42_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(905, 566)
        Me.Controls.Add(Me.pnlKobetu)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_M42_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.Controls.SetChildIndex(Me.pnlKobetu, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlItiran.ResumeLayout(False)
        CType(Me.txtItiranBugyoTorisk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDaijinHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranYayoiHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranKeisyoNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranKm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu.ResumeLayout(False)
        Me.pnlKobetuBody.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.txtTikuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu_Fb.ResumeLayout(False)
        Me.pnlKobetu_Fb.PerformLayout()
        CType(Me.txtFbKozaNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFbTakoFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFbFuriHouFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFbTesuryo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFbTesuryoFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFbKozaKn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFbKozaSyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFbSitenKn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFbSitenNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFbSitenCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFbBankkn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFbBankNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFbBankCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu_Kaikei.ResumeLayout(False)
        CType(Me.txtYayoiHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBugyoTorisk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDaijinHjo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChuPrnFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTkaKakeRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSirskSyubetu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTkaSyurui, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKngHsuFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTaxHsuFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGenkakeFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTaxProcFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTesuuryoFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTegataSite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKozaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSousaiTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.txtSihskCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSime.ResumeLayout(False)
        Me.pnlSime.PerformLayout()
        CType(Me.cboSimeYmd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSimeYmd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSimeYmd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKaisyuCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKaisyuCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKaisyuCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKaisyuCdTudo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        CType(Me.txtTelno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFaxno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdr2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdr4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdr1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdr3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUrl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEigTntCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKeisyoNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKeisyoNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNm2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPostNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSiyoKbn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGaikoku.ResumeLayout(False)
        Me.pnlGaikoku.PerformLayout()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlItiranHead.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlItiranJoken.ResumeLayout(False)
        Me.pnlItiranJoken.PerformLayout()
        Me.grpJokenSyosai.ResumeLayout(False)
        Me.grpJokenSyosai.PerformLayout()
        CType(Me.txtFindAdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindSimebi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtFindSirskBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindSihskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindTikuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindSirskBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindSirskBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindSirskBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindSirskBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJoken, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        CType(Me.txtBikou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
