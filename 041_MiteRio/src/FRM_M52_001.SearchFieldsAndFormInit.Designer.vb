Partial Class FRM_M52_001
    Inherits FRM_COM01_001

    '''<summary>
    '''デザイナー サポートに必要なメソッドです。このメソッドの内容は
    '''コード エディターを使って変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M52_001))
        Me.txtFindHinBnrCd5.Location = New System.Drawing.Point(235, 46)
        Me.txtFindHinBnrCd5.MaxLength = 4
        Me.txtFindHinBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindHinBnrCd5.Name = "txtFindHinBnrCd5"
        Me.txtFindHinBnrCd5.orgInvalidCdClear = True
        Me.txtFindHinBnrCd5.orgLabelNm1 = Nothing
        Me.txtFindHinBnrCd5.orgLabelNm2 = Nothing
        Me.txtFindHinBnrCd5.orgLabelRm = Nothing
        Me.txtFindHinBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtFindHinBnrCd5.orgNeedValidCheck = False
        Me.txtFindHinBnrCd5.orgNeedZaikoYou = False
        Me.txtFindHinBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindHinBnrCd5.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
        Me.txtFindHinBnrCd5.Size = New System.Drawing.Size(53, 19)
        Me.txtFindHinBnrCd5.TabIndex = 4
        Me.txtFindHinBnrCd5.Text = "1234"
        '
        'txtFindSoukoCd
        '
        Me.txtFindSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFindSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFindSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFindSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFindSoukoCd.Format = "Aa9#"
        Me.txtFindSoukoCd.HighlightText = True
        Me.txtFindSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindSoukoCd.Location = New System.Drawing.Point(362, 47)
        Me.txtFindSoukoCd.MaxLength = 4
        Me.txtFindSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindSoukoCd.Name = "txtFindSoukoCd"
        Me.txtFindSoukoCd.orgInvalidCdClear = True
        Me.txtFindSoukoCd.orgLabelNm1 = Nothing
        Me.txtFindSoukoCd.orgLabelNm2 = Nothing
        Me.txtFindSoukoCd.orgLabelRm = Nothing
        Me.txtFindSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtFindSoukoCd.orgNeedValidCheck = False
        Me.txtFindSoukoCd.orgNeedZaikoYou = False
        Me.txtFindSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtFindSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtFindSoukoCd.TabIndex = 7
        Me.txtFindSoukoCd.Text = "1234"
        '
        'txtFindSirskCd
        '
        Me.txtFindSirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFindSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFindSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindSirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFindSirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFindSirskCd.Format = "Aa9#"
        Me.txtFindSirskCd.HighlightText = True
        Me.txtFindSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindSirskCd.Location = New System.Drawing.Point(362, 27)
        Me.txtFindSirskCd.MaxLength = 14
        Me.txtFindSirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindSirskCd.Name = "txtFindSirskCd"
        Me.txtFindSirskCd.orgInvalidCdClear = True
        Me.txtFindSirskCd.orgLabelNm1 = Nothing
        Me.txtFindSirskCd.orgLabelNm2 = Nothing
        Me.txtFindSirskCd.orgLabelRm = Nothing
        Me.txtFindSirskCd.orgNeedKeyDownSansyo = True
        Me.txtFindSirskCd.orgNeedValidCheck = False
        Me.txtFindSirskCd.orgNeedZaikoYou = False
        Me.txtFindSirskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindSirskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtFindSirskCd.Size = New System.Drawing.Size(129, 19)
        Me.txtFindSirskCd.TabIndex = 6
        Me.txtFindSirskCd.Text = "1234"
        '
        'txtFindTukaCd
        '
        Me.txtFindTukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFindTukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFindTukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindTukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFindTukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFindTukaCd.Format = "Aa9#"
        Me.txtFindTukaCd.HighlightText = True
        Me.txtFindTukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindTukaCd.Location = New System.Drawing.Point(579, 68)
        Me.txtFindTukaCd.MaxLength = 3
        Me.txtFindTukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindTukaCd.Name = "txtFindTukaCd"
        Me.txtFindTukaCd.orgInvalidCdClear = True
        Me.txtFindTukaCd.orgLabelNm1 = Nothing
        Me.txtFindTukaCd.orgLabelNm2 = Nothing
        Me.txtFindTukaCd.orgLabelRm = Nothing
        Me.txtFindTukaCd.orgNeedKeyDownSansyo = True
        Me.txtFindTukaCd.orgNeedValidCheck = False
        Me.txtFindTukaCd.orgNeedZaikoYou = False
        Me.txtFindTukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindTukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tuka
        Me.txtFindTukaCd.Size = New System.Drawing.Size(53, 19)
        Me.txtFindTukaCd.TabIndex = 11
        Me.txtFindTukaCd.Text = "123"
        '
        'txtFindHinBnrCd4
        '
        Me.txtFindHinBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFindHinBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFindHinBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindHinBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFindHinBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFindHinBnrCd4.Format = "Aa9#"
        Me.txtFindHinBnrCd4.HighlightText = True
        Me.txtFindHinBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindHinBnrCd4.Location = New System.Drawing.Point(235, 26)
        Me.txtFindHinBnrCd4.MaxLength = 4
        Me.txtFindHinBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindHinBnrCd4.Name = "txtFindHinBnrCd4"
        Me.txtFindHinBnrCd4.orgInvalidCdClear = True
        Me.txtFindHinBnrCd4.orgLabelNm1 = Nothing
        Me.txtFindHinBnrCd4.orgLabelNm2 = Nothing
        Me.txtFindHinBnrCd4.orgLabelRm = Nothing
        Me.txtFindHinBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtFindHinBnrCd4.orgNeedValidCheck = False
        Me.txtFindHinBnrCd4.orgNeedZaikoYou = False
        Me.txtFindHinBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindHinBnrCd4.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
        Me.txtFindHinBnrCd4.Size = New System.Drawing.Size(53, 19)
        Me.txtFindHinBnrCd4.TabIndex = 3
        Me.txtFindHinBnrCd4.Text = "1234"
        '
        'txtFindHinBnrCd3
        '
        Me.txtFindHinBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFindHinBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFindHinBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindHinBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFindHinBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFindHinBnrCd3.Format = "Aa9#"
        Me.txtFindHinBnrCd3.HighlightText = True
        Me.txtFindHinBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindHinBnrCd3.Location = New System.Drawing.Point(92, 68)
        Me.txtFindHinBnrCd3.MaxLength = 4
        Me.txtFindHinBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindHinBnrCd3.Name = "txtFindHinBnrCd3"
        Me.txtFindHinBnrCd3.orgInvalidCdClear = True
        Me.txtFindHinBnrCd3.orgLabelNm1 = Nothing
        Me.txtFindHinBnrCd3.orgLabelNm2 = Nothing
        Me.txtFindHinBnrCd3.orgLabelRm = Nothing
        Me.txtFindHinBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtFindHinBnrCd3.orgNeedValidCheck = False
        Me.txtFindHinBnrCd3.orgNeedZaikoYou = False
        Me.txtFindHinBnrCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindHinBnrCd3.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtFindHinBnrCd3.Size = New System.Drawing.Size(53, 19)
        Me.txtFindHinBnrCd3.TabIndex = 2
        Me.txtFindHinBnrCd3.Text = "1234"
        '
        'txtFindHinBnrCd2
        '
        Me.txtFindHinBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFindHinBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFindHinBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindHinBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFindHinBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFindHinBnrCd2.Format = "Aa9#"
        Me.txtFindHinBnrCd2.HighlightText = True
        Me.txtFindHinBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindHinBnrCd2.Location = New System.Drawing.Point(92, 47)
        Me.txtFindHinBnrCd2.MaxLength = 4
        Me.txtFindHinBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindHinBnrCd2.Name = "txtFindHinBnrCd2"
        Me.txtFindHinBnrCd2.orgInvalidCdClear = True
        Me.txtFindHinBnrCd2.orgLabelNm1 = Nothing
        Me.txtFindHinBnrCd2.orgLabelNm2 = Nothing
        Me.txtFindHinBnrCd2.orgLabelRm = Nothing
        Me.txtFindHinBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtFindHinBnrCd2.orgNeedValidCheck = False
        Me.txtFindHinBnrCd2.orgNeedZaikoYou = False
        Me.txtFindHinBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindHinBnrCd2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtFindHinBnrCd2.Size = New System.Drawing.Size(53, 19)
        Me.txtFindHinBnrCd2.TabIndex = 1
        Me.txtFindHinBnrCd2.Text = "1234"
        '
        'txtFindHinBnrCd1
        '
        Me.txtFindHinBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFindHinBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtFindHinBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindHinBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFindHinBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFindHinBnrCd1.Format = "Aa9#"
        Me.txtFindHinBnrCd1.HighlightText = True
        Me.txtFindHinBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindHinBnrCd1.Location = New System.Drawing.Point(92, 26)
        Me.txtFindHinBnrCd1.MaxLength = 4
        Me.txtFindHinBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindHinBnrCd1.Name = "txtFindHinBnrCd1"
        Me.txtFindHinBnrCd1.orgInvalidCdClear = True
        Me.txtFindHinBnrCd1.orgLabelNm1 = Nothing
        Me.txtFindHinBnrCd1.orgLabelNm2 = Nothing
        Me.txtFindHinBnrCd1.orgLabelRm = Nothing
        Me.txtFindHinBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtFindHinBnrCd1.orgNeedValidCheck = False
        Me.txtFindHinBnrCd1.orgNeedZaikoYou = False
        Me.txtFindHinBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindHinBnrCd1.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtFindHinBnrCd1.Size = New System.Drawing.Size(53, 19)
        Me.txtFindHinBnrCd1.TabIndex = 0
        Me.txtFindHinBnrCd1.Text = "1234"
        '
        'lblItiranHinBnr6
        '
        Me.lblItiranHinBnr6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr6.Location = New System.Drawing.Point(153, 68)
        Me.lblItiranHinBnr6.Name = "lblItiranHinBnr6"
        Me.lblItiranHinBnr6.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr6.TabIndex = 75
        Me.lblItiranHinBnr6.Text = "分類１"
        Me.lblItiranHinBnr6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr5
        '
        Me.lblItiranHinBnr5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr5.Location = New System.Drawing.Point(153, 47)
        Me.lblItiranHinBnr5.Name = "lblItiranHinBnr5"
        Me.lblItiranHinBnr5.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr5.TabIndex = 75
        Me.lblItiranHinBnr5.Text = "分類１"
        Me.lblItiranHinBnr5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label63
        '
        Me.Label63.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label63.Location = New System.Drawing.Point(294, 47)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(70, 19)
        Me.Label63.TabIndex = 75
        Me.Label63.Text = "倉庫"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label62.Location = New System.Drawing.Point(294, 27)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(70, 19)
        Me.Label62.TabIndex = 75
        Me.Label62.Text = "仕入先"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label44.Location = New System.Drawing.Point(511, 68)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(70, 19)
        Me.Label44.TabIndex = 75
        Me.Label44.Text = "通貨"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr4
        '
        Me.lblItiranHinBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr4.Location = New System.Drawing.Point(153, 26)
        Me.lblItiranHinBnr4.Name = "lblItiranHinBnr4"
        Me.lblItiranHinBnr4.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr4.TabIndex = 75
        Me.lblItiranHinBnr4.Text = "分類１"
        Me.lblItiranHinBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr3
        '
        Me.lblItiranHinBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr3.Location = New System.Drawing.Point(10, 68)
        Me.lblItiranHinBnr3.Name = "lblItiranHinBnr3"
        Me.lblItiranHinBnr3.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr3.TabIndex = 75
        Me.lblItiranHinBnr3.Text = "分類１"
        Me.lblItiranHinBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr2
        '
        Me.lblItiranHinBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr2.Location = New System.Drawing.Point(10, 47)
        Me.lblItiranHinBnr2.Name = "lblItiranHinBnr2"
        Me.lblItiranHinBnr2.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr2.TabIndex = 75
        Me.lblItiranHinBnr2.Text = "分類１"
        Me.lblItiranHinBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr1
        '
        Me.lblItiranHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr1.Location = New System.Drawing.Point(10, 26)
        Me.lblItiranHinBnr1.Name = "lblItiranHinBnr1"
        Me.lblItiranHinBnr1.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr1.TabIndex = 75
        Me.lblItiranHinBnr1.Text = "分類１"
        Me.lblItiranHinBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 7)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 13)
        Me.Label19.TabIndex = 76
        Me.Label19.Text = "検索条件"
        '
        'btnHyoji
        '
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(512, 10)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(100, 30)
        Me.btnHyoji.TabIndex = 5
        Me.btnHyoji.Text = "表示(F1)"
        Me.btnHyoji.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(86, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 19)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "事業所"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'radSearchKm
        '
        Me.radSearchKm.AutoSize = True
        Me.radSearchKm.Location = New System.Drawing.Point(226, 25)
        Me.radSearchKm.Name = "radSearchKm"
        Me.radSearchKm.Size = New System.Drawing.Size(53, 17)
        Me.radSearchKm.TabIndex = 3
        Me.radSearchKm.TabStop = True
        Me.radSearchKm.Text = "カナ"
        Me.radSearchKm.UseVisualStyleBackColor = True
        '
        'txtJoken
        '
        Me.txtJoken.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJoken.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJoken.DropDown.AllowDrop = False
        Me.txtJoken.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJoken.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJoken.Format = "Aa9"
        Me.txtJoken.HighlightText = True
        Me.txtJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJoken.Location = New System.Drawing.Point(295, 24)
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
        Me.radSearchNm.Location = New System.Drawing.Point(162, 25)
        Me.radSearchNm.Name = "radSearchNm"
        Me.radSearchNm.Size = New System.Drawing.Size(53, 17)
        Me.radSearchNm.TabIndex = 2
        Me.radSearchNm.TabStop = True
        Me.radSearchNm.Text = "名称"
        Me.radSearchNm.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(437, 27)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 13)
        Me.Label17.TabIndex = 77
        Me.Label17.Text = "を含む"
        '
        'radSearchCd
        '
        Me.radSearchCd.AutoSize = True
        Me.radSearchCd.Location = New System.Drawing.Point(89, 25)
        Me.radSearchCd.Name = "radSearchCd"
        Me.radSearchCd.Size = New System.Drawing.Size(67, 17)
        Me.radSearchCd.TabIndex = 1
        Me.radSearchCd.TabStop = True
        Me.radSearchCd.Text = "コード"
        Me.radSearchCd.UseVisualStyleBackColor = True
        '
        'cboItiranJigyou
        '
        Me.cboItiranJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboItiranJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranJigyou.DropDown.AllowResize = False
        Me.cboItiranJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboItiranJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboItiranJigyou.ListHeaderPane.Visible = False
        Me.cboItiranJigyou.Location = New System.Drawing.Point(157, 3)
        Me.cboItiranJigyou.Name = "cboItiranJigyou"
        Me.cboItiranJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboItiranJigyou.Size = New System.Drawing.Size(130, 19)
        Me.cboItiranJigyou.TabIndex = 0
        '
        'btnSoukoTouroku
        '
        Me.btnSoukoTouroku.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSoukoTouroku.ForeColor = System.Drawing.Color.White
        Me.btnSoukoTouroku.Location = New System.Drawing.Point(618, 10)
        Me.btnSoukoTouroku.Name = "btnSoukoTouroku"
        Me.btnSoukoTouroku.Size = New System.Drawing.Size(174, 30)
        Me.btnSoukoTouroku.TabIndex = 6
        Me.btnSoukoTouroku.Text = "商品を倉庫へ登録（&A)"
        Me.btnSoukoTouroku.UseVisualStyleBackColor = False
        '
        'pnlSetumei
        '
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 489)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(832, 35)
        Me.pnlSetumei.TabIndex = 49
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
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(10, 93)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(79, 19)
        Me.Label39.TabIndex = 171
        Me.Label39.Text = "備考2"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(10, 116)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(79, 19)
        Me.Label40.TabIndex = 172
        Me.Label40.Text = "備考3"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou2
        '
        Me.txtBikou2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou2.DropDown.AllowDrop = False
        Me.txtBikou2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou2.HighlightText = True
        Me.txtBikou2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou2.Location = New System.Drawing.Point(88, 93)
        Me.txtBikou2.MaxLength = 200
        Me.txtBikou2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou2.Name = "txtBikou2"
        Me.txtBikou2.Size = New System.Drawing.Size(651, 19)
        Me.txtBikou2.TabIndex = 44
        Me.txtBikou2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtBikou3
        '
        Me.txtBikou3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou3.DropDown.AllowDrop = False
        Me.txtBikou3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou3.HighlightText = True
        Me.txtBikou3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou3.Location = New System.Drawing.Point(88, 116)
        Me.txtBikou3.MaxLength = 200
        Me.txtBikou3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou3.Name = "txtBikou3"
        Me.txtBikou3.Size = New System.Drawing.Size(651, 19)
        Me.txtBikou3.TabIndex = 45
        Me.txtBikou3.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'FRM_M52_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(832, 566)
        Me.Controls.Add(Me.pnlKobetu)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_M52_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnlKobetu, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlItiran.ResumeLayout(False)
        CType(Me.txtItiranDaijinHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDaijinKmk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMaster_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranTaniNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranKm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranMstCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranStr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranYayoiHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranBugyoHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranBugyoKmk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu.ResumeLayout(False)
        Me.pnlKobetuBody.ResumeLayout(False)
        Me.pnlKobetu8.ResumeLayout(False)
        Me.pnlKobetu8.PerformLayout()
        Me.pnlKobetu7.ResumeLayout(False)
        Me.pnlKobetu7.PerformLayout()
        CType(Me.txtGazoPath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHinGazo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.txtHsirCaseTnkKomi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHgenCaseTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHuriCaseTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHuriCaseTnkKomi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHsirCaseTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHgenCaseTnkKomi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHgenTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHsirTnkKomi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHuriTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUriTnk4_Komi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUriTnk3_Komi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUriTnk1_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUriTnk2_Komi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUriTnk2_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUriTnk1_Komi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUriTnk3_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUriTnk4_Nuki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHuriTnkKomi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHsirTnkNuki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu6.ResumeLayout(False)
        Me.pnlKobetu6.PerformLayout()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu5.ResumeLayout(False)
        CType(Me.txtYoteiSur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGenkaHou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTanaHou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKakerituYouhi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboYoteiSurYouhi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKngHsuFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKazeiSircd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKazeiUricd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu4_Kamoku.ResumeLayout(False)
        Me.pnlKobetu4_Kamoku.PerformLayout()
        CType(Me.txtBugyoKariHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYayoiKariHjo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBugyoKariKmk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYayoiKariKmk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDaijinKariKmk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDaijinKariHjo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu3.ResumeLayout(False)
        Me.pnlKobetu3.PerformLayout()
        CType(Me.txtLeadTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTankaFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTaniJur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHiriSur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJurTaniNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHatuLotto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu2.ResumeLayout(False)
        Me.pnlKobetu2.PerformLayout()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdHtu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdSir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdJyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdUri, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdPrd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuCdNsk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKobetu1.ResumeLayout(False)
        Me.pnlKobetu1.PerformLayout()
        CType(Me.txtJanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNm1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTaniNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNm2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cboZaikoYouhi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTaniNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlItiranHead.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlItiranJoken.ResumeLayout(False)
        Me.pnlItiranJoken.PerformLayout()
        Me.grpJokenSyosai.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.txtFindHinBnrCd6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindHinBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindSirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindTukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindHinBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindHinBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindHinBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFindHinBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJoken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItiranJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetumei.ResumeLayout(False)
        Me.pnlSetumei.PerformLayout()
        CType(Me.txtBikou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
