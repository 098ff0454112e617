Partial Class CustomerMasterForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim ListItem12 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem23 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem13 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem24 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem14 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem25 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem15 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem26 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem16 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem27 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem17 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem28 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem18 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem29 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem19 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem30 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem20 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem31 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem21 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem32 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem22 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem33 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem23 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem34 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem24 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem35 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem28 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem39 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem29 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem40 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem30 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem41 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem31 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem42 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem32 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem43 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem33 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem44 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem34 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem45 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem35 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem46 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem36 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem47 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem37 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem48 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem38 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem49 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem39 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem50 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem40 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem51 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem41 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem52 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem42 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem53 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem43 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem54 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem44 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem55 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem45 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem56 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem46 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem57 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem47 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem58 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem48 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem59 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem49 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem60 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem50 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem61 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem51 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem62 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem52 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem63 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem53 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem64 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem54 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem65 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem55 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem66 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem56 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem67 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Dim ListItem57 As GrapeCity.Win.Editors.ListItem = New GrapeCity.Win.Editors.ListItem()
        Dim SubItem68 As GrapeCity.Win.Editors.SubItem = New GrapeCity.Win.Editors.SubItem()
        Me.cboHonketM.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboHonketM.ImeMode = System.Windows.Forms.ImeMode.Disable
        SubItem23.Value = ""
        ListItem12.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem23})
        SubItem24.Value = "01"
        ListItem13.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem24})
        SubItem25.Value = "02"
        ListItem14.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem25})
        SubItem26.Value = "03"
        ListItem15.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem26})
        SubItem27.Value = "04"
        ListItem16.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem27})
        SubItem28.Value = "05"
        ListItem17.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem28})
        SubItem29.Value = "06"
        ListItem18.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem29})
        SubItem30.Value = "07"
        ListItem19.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem30})
        SubItem31.Value = "08"
        ListItem20.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem31})
        SubItem32.Value = "09"
        ListItem21.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem32})
        SubItem33.Value = "10"
        ListItem22.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem33})
        SubItem34.Value = "11"
        ListItem23.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem34})
        SubItem35.Value = "12"
        ListItem24.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem35})
        Me.cboHonketM.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem12, ListItem13, ListItem14, ListItem15, ListItem16, ListItem17, ListItem18, ListItem19, ListItem20, ListItem21, ListItem22, ListItem23, ListItem24})
        Me.cboHonketM.ListHeaderPane.Visible = False
        Me.cboHonketM.Location = New System.Drawing.Point(276, 126)
        Me.cboHonketM.Name = "cboHonketM"
        Me.cboHonketM.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHonketM.Size = New System.Drawing.Size(45, 19)
        Me.cboHonketM.TabIndex = 47
        '
        'txtHonketKaisyuCd
        '
        Me.txtHonketKaisyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtHonketKaisyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHonketKaisyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHonketKaisyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHonketKaisyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHonketKaisyuCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtHonketKaisyuCd.Format = "Aa9#"
        Me.txtHonketKaisyuCd.HighlightText = True
        Me.txtHonketKaisyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHonketKaisyuCd.Location = New System.Drawing.Point(410, 126)
        Me.txtHonketKaisyuCd.MaxLength = 4
        Me.txtHonketKaisyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHonketKaisyuCd.Name = "txtHonketKaisyuCd"
        Me.txtHonketKaisyuCd.orgInvalidCdClear = True
        Me.txtHonketKaisyuCd.orgLabelNm1 = Nothing
        Me.txtHonketKaisyuCd.orgLabelNm2 = Nothing
        Me.txtHonketKaisyuCd.orgLabelRm = Nothing
        Me.txtHonketKaisyuCd.orgNeedKeyDownSansyo = True
        Me.txtHonketKaisyuCd.orgNeedValidCheck = True
        Me.txtHonketKaisyuCd.orgNeedZaikoYou = False
        Me.txtHonketKaisyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHonketKaisyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtHonketKaisyuCd.Size = New System.Drawing.Size(60, 19)
        Me.txtHonketKaisyuCd.TabIndex = 49
        Me.txtHonketKaisyuCd.Text = "1234"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(321, 129)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(21, 13)
        Me.Label78.TabIndex = 203
        Me.Label78.Text = "月"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(387, 129)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(21, 13)
        Me.Label77.TabIndex = 204
        Me.Label77.Text = "日"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label47.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Blue
        Me.Label47.Location = New System.Drawing.Point(136, 86)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(60, 17)
        Me.Label47.TabIndex = 214
        Me.Label47.Text = "回収方法"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboHonketD
        '
        Me.cboHonketD.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboHonketD.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHonketD.DropDown.AllowResize = False
        Me.cboHonketD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHonketD.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboHonketD.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboHonketD.ImeMode = System.Windows.Forms.ImeMode.Disable
        SubItem39.Value = ""
        ListItem28.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem39})
        SubItem40.Value = "01"
        ListItem29.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem40})
        SubItem41.Value = "02"
        ListItem30.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem41})
        SubItem42.Value = "03"
        ListItem31.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem42})
        SubItem43.Value = "04"
        ListItem32.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem43})
        SubItem44.Value = "05"
        ListItem33.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem44})
        SubItem45.Value = "06"
        ListItem34.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem45})
        SubItem46.Value = "07"
        ListItem35.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem46})
        SubItem47.Value = "08"
        ListItem36.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem47})
        SubItem48.Value = "09"
        ListItem37.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem48})
        SubItem49.Value = "10"
        ListItem38.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem49})
        SubItem50.Value = "11"
        ListItem39.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem50})
        SubItem51.Value = "12"
        ListItem40.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem51})
        SubItem52.Value = "13"
        ListItem41.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem52})
        SubItem53.Value = "14"
        ListItem42.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem53})
        SubItem54.Value = "15"
        ListItem43.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem54})
        SubItem55.Value = "16"
        ListItem44.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem55})
        SubItem56.Value = "17"
        ListItem45.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem56})
        SubItem57.Value = "18"
        ListItem46.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem57})
        SubItem58.Value = "19"
        ListItem47.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem58})
        SubItem59.Value = "20"
        ListItem48.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem59})
        SubItem60.Value = "21"
        ListItem49.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem60})
        SubItem61.Value = "22"
        ListItem50.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem61})
        SubItem62.Value = "23"
        ListItem51.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem62})
        SubItem63.Value = "24"
        ListItem52.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem63})
        SubItem64.Value = "25"
        ListItem53.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem64})
        SubItem65.Value = "26"
        ListItem54.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem65})
        SubItem66.Value = "27"
        ListItem55.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem66})
        SubItem68.Value = "28"
        ListItem57.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem68})
        SubItem67.Value = "99"
        ListItem56.SubItems.AddRange(New GrapeCity.Win.Editors.SubItem() {SubItem67})
        Me.cboHonketD.Items.AddRange(New GrapeCity.Win.Editors.ListItem() {ListItem28, ListItem29, ListItem30, ListItem31, ListItem32, ListItem33, ListItem34, ListItem35, ListItem36, ListItem37, ListItem38, ListItem39, ListItem40, ListItem41, ListItem42, ListItem43, ListItem44, ListItem45, ListItem46, ListItem47, ListItem48, ListItem49, ListItem50, ListItem51, ListItem52, ListItem53, ListItem54, ListItem55, ListItem57, ListItem56})
        Me.cboHonketD.ListHeaderPane.Visible = False
        Me.cboHonketD.Location = New System.Drawing.Point(343, 126)
        Me.cboHonketD.Name = "cboHonketD"
        Me.cboHonketD.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHonketD.Size = New System.Drawing.Size(45, 19)
        Me.cboHonketD.TabIndex = 48
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label46.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Blue
        Me.Label46.Location = New System.Drawing.Point(88, 86)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(45, 17)
        Me.Label46.TabIndex = 213
        Me.Label46.Text = "締日"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKaisyuCd1
        '
        Me.txtKaisyuCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtKaisyuCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKaisyuCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKaisyuCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKaisyuCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKaisyuCd1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisyuCd1.Format = "Aa9#"
        Me.txtKaisyuCd1.HighlightText = True
        Me.txtKaisyuCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKaisyuCd1.Location = New System.Drawing.Point(136, 104)
        Me.txtKaisyuCd1.MaxLength = 4
        Me.txtKaisyuCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKaisyuCd1.Name = "txtKaisyuCd1"
        Me.txtKaisyuCd1.orgInvalidCdClear = True
        Me.txtKaisyuCd1.orgLabelNm1 = Nothing
        Me.txtKaisyuCd1.orgLabelNm2 = Nothing
        Me.txtKaisyuCd1.orgLabelRm = Nothing
        Me.txtKaisyuCd1.orgNeedKeyDownSansyo = True
        Me.txtKaisyuCd1.orgNeedValidCheck = True
        Me.txtKaisyuCd1.orgNeedZaikoYou = False
        Me.txtKaisyuCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKaisyuCd1.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd1.Size = New System.Drawing.Size(60, 19)
        Me.txtKaisyuCd1.TabIndex = 39
        Me.txtKaisyuCd1.Text = "1234"
        '
        'txtKaisyuCd3
        '
        Me.txtKaisyuCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtKaisyuCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKaisyuCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKaisyuCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKaisyuCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKaisyuCd3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisyuCd3.Format = "Aa9#"
        Me.txtKaisyuCd3.HighlightText = True
        Me.txtKaisyuCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKaisyuCd3.Location = New System.Drawing.Point(136, 144)
        Me.txtKaisyuCd3.MaxLength = 4
        Me.txtKaisyuCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKaisyuCd3.Name = "txtKaisyuCd3"
        Me.txtKaisyuCd3.orgInvalidCdClear = True
        Me.txtKaisyuCd3.orgLabelNm1 = Nothing
        Me.txtKaisyuCd3.orgLabelNm2 = Nothing
        Me.txtKaisyuCd3.orgLabelRm = Nothing
        Me.txtKaisyuCd3.orgNeedKeyDownSansyo = True
        Me.txtKaisyuCd3.orgNeedValidCheck = True
        Me.txtKaisyuCd3.orgNeedZaikoYou = False
        Me.txtKaisyuCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKaisyuCd3.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd3.Size = New System.Drawing.Size(60, 19)
        Me.txtKaisyuCd3.TabIndex = 43
        Me.txtKaisyuCd3.Text = "1234"
        '
        'txtKaisyuCd2
        '
        Me.txtKaisyuCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtKaisyuCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKaisyuCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKaisyuCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKaisyuCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKaisyuCd2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisyuCd2.Format = "Aa9#"
        Me.txtKaisyuCd2.HighlightText = True
        Me.txtKaisyuCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKaisyuCd2.Location = New System.Drawing.Point(136, 124)
        Me.txtKaisyuCd2.MaxLength = 4
        Me.txtKaisyuCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKaisyuCd2.Name = "txtKaisyuCd2"
        Me.txtKaisyuCd2.orgInvalidCdClear = True
        Me.txtKaisyuCd2.orgLabelNm1 = Nothing
        Me.txtKaisyuCd2.orgLabelNm2 = Nothing
        Me.txtKaisyuCd2.orgLabelRm = Nothing
        Me.txtKaisyuCd2.orgNeedKeyDownSansyo = True
        Me.txtKaisyuCd2.orgNeedValidCheck = True
        Me.txtKaisyuCd2.orgNeedZaikoYou = False
        Me.txtKaisyuCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKaisyuCd2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd2.Size = New System.Drawing.Size(60, 19)
        Me.txtKaisyuCd2.TabIndex = 41
        Me.txtKaisyuCd2.Text = "1234"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.txtBikou3)
        Me.Panel6.Controls.Add(Me.txtBikou2)
        Me.Panel6.Controls.Add(Me.Label83)
        Me.Panel6.Controls.Add(Me.Label74)
        Me.Panel6.Controls.Add(Me.Label2)
        Me.Panel6.Controls.Add(Me.lblTanRm)
        Me.Panel6.Controls.Add(Me.cboSiyoKbn)
        Me.Panel6.Controls.Add(Me.cboKeisyoNm)
        Me.Panel6.Controls.Add(Me.txtEigTntCd)
        Me.Panel6.Controls.Add(Me.txtTelno)
        Me.Panel6.Controls.Add(Me.FaxNumber)
        Me.Panel6.Controls.Add(Me.pnlGaikoku)
        Me.Panel6.Controls.Add(Me.txtAdr2)
        Me.Panel6.Controls.Add(Me.txtAdr4)
        Me.Panel6.Controls.Add(Me.txtAdr1)
        Me.Panel6.Controls.Add(Me.txtAdr3)
        Me.Panel6.Controls.Add(Me.KanaName)
        Me.Panel6.Controls.Add(Me.txtMail)
        Me.Panel6.Controls.Add(Me.txtUrl)
        Me.Panel6.Controls.Add(Me.txtRm)
        Me.Panel6.Controls.Add(Me.txtNm1)
        Me.Panel6.Controls.Add(Me.txtNm2)
        Me.Panel6.Controls.Add(Me.txtPostNo)
        Me.Panel6.Controls.Add(Me.Label14)
        Me.Panel6.Controls.Add(Me.btnMail)
        Me.Panel6.Controls.Add(Me.btnUrl)
        Me.Panel6.Controls.Add(Me.Label11)
        Me.Panel6.Controls.Add(Me.txtBikou)
        Me.Panel6.Controls.Add(Me.txtTukaCd)
        Me.Panel6.Controls.Add(Me.Label43)
        Me.Panel6.Controls.Add(Me.Label4)
        Me.Panel6.Controls.Add(Me.Label42)
        Me.Panel6.Controls.Add(Me.Label5)
        Me.Panel6.Controls.Add(Me.Label6)
        Me.Panel6.Controls.Add(Me.lblGaikoku_Title)
        Me.Panel6.Controls.Add(Me.lblTukaCd_Title)
        Me.Panel6.Controls.Add(Me.Label7)
        Me.Panel6.Controls.Add(Me.Label9)
        Me.Panel6.Controls.Add(Me.Label10)
        Me.Panel6.Controls.Add(Me.cboJigyou)
        Me.Panel6.Controls.Add(Me.Label22)
        Me.Panel6.Controls.Add(Me.Label23)
        Me.Panel6.Controls.Add(Me.Label27)
        Me.Panel6.Controls.Add(Me.txtKeisyoNm)
        Me.Panel6.Controls.Add(Me.Label15)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(788, 335)
        Me.Panel6.TabIndex = 0
        '
        'txtBikou3
        '
        Me.txtBikou3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtBikou3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtBikou3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou3.DropDown.AllowDrop = False
        Me.txtBikou3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBikou3.HighlightText = True
        Me.txtBikou3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou3.Location = New System.Drawing.Point(103, 263)
        Me.txtBikou3.MaxLength = 200
        Me.txtBikou3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou3.Name = "txtBikou3"
        Me.txtBikou3.Size = New System.Drawing.Size(703, 19)
        Me.txtBikou3.TabIndex = 20
        Me.txtBikou3.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtBikou2
        '
        Me.txtBikou2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtBikou2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtBikou2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou2.DropDown.AllowDrop = False
        Me.txtBikou2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBikou2.HighlightText = True
        Me.txtBikou2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou2.Location = New System.Drawing.Point(103, 242)
        Me.txtBikou2.MaxLength = 200
        Me.txtBikou2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou2.Name = "txtBikou2"
        Me.txtBikou2.Size = New System.Drawing.Size(703, 19)
        Me.txtBikou2.TabIndex = 19
        Me.txtBikou2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label83
        '
        Me.Label83.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label83.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label83.ForeColor = System.Drawing.Color.Black
        Me.Label83.Location = New System.Drawing.Point(9, 263)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(95, 19)
        Me.Label83.TabIndex = 190
        Me.Label83.Text = "備考3"
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label74
        '
        Me.Label74.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label74.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label74.ForeColor = System.Drawing.Color.Black
        Me.Label74.Location = New System.Drawing.Point(9, 242)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(95, 19)
        Me.Label74.TabIndex = 189
        Me.Label74.Text = "備考2"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(9, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "名称"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSiyoKbn
        '
        Me.cboSiyoKbn.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboSiyoKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSiyoKbn.DropDown.AllowResize = False
        Me.cboSiyoKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSiyoKbn.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboSiyoKbn.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboSiyoKbn.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboSiyoKbn.ListHeaderPane.Visible = False
        Me.cboSiyoKbn.Location = New System.Drawing.Point(104, 288)
        Me.cboSiyoKbn.Name = "cboSiyoKbn"
        Me.cboSiyoKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSiyoKbn.Size = New System.Drawing.Size(98, 19)
        Me.cboSiyoKbn.TabIndex = 21
        '
        'cboKeisyoNm
        '
        Me.cboKeisyoNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.cboKeisyoNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKeisyoNm.DropDown.AllowResize = False
        Me.cboKeisyoNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboKeisyoNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboKeisyoNm.HighlightText = True
        Me.cboKeisyoNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboKeisyoNm.ListHeaderPane.Visible = False
        Me.cboKeisyoNm.Location = New System.Drawing.Point(745, 11)
        Me.cboKeisyoNm.Name = "cboKeisyoNm"
        Me.cboKeisyoNm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKeisyoNm.Size = New System.Drawing.Size(61, 19)
        Me.cboKeisyoNm.TabIndex = 2
        Me.cboKeisyoNm.Text = "ＫＫ"
        '
        'txtEigTntCd
        '
        Me.txtEigTntCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtEigTntCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtEigTntCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEigTntCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEigTntCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtEigTntCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtEigTntCd.Format = "Aa9#"
        Me.txtEigTntCd.HighlightText = True
        Me.txtEigTntCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEigTntCd.Location = New System.Drawing.Point(104, 53)
        Me.txtEigTntCd.MaxLength = 4
        Me.txtEigTntCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtEigTntCd.Name = "txtEigTntCd"
        Me.txtEigTntCd.orgInvalidCdClear = True
        Me.txtEigTntCd.orgLabelNm1 = Nothing
        Me.txtEigTntCd.orgLabelNm2 = Nothing
        Me.txtEigTntCd.orgLabelRm = Me.lblTanRm
        Me.txtEigTntCd.orgNeedKeyDownSansyo = True
        Me.txtEigTntCd.orgNeedValidCheck = True
        Me.txtEigTntCd.orgNeedZaikoYou = False
        Me.txtEigTntCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtEigTntCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtEigTntCd.Size = New System.Drawing.Size(76, 19)
        Me.txtEigTntCd.TabIndex = 5
        Me.txtEigTntCd.Text = "1234"
        '
        'txtTelno
        '
        Me.txtTelno.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtTelno.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtTelno.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTelno.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTelno.DropDown.AllowDrop = False
        Me.txtTelno.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTelno.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTelno.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTelno.HighlightText = True
        Me.txtTelno.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTelno.Location = New System.Drawing.Point(104, 157)
        Me.txtTelno.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTelno.Name = "txtTelno"
        Me.txtTelno.Size = New System.Drawing.Size(158, 19)
        Me.txtTelno.TabIndex = 14
        Me.txtTelno.Text = "12345678901234567890"
        '
        'FaxNumber
        '
        Me.FaxNumber.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.FaxNumber.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.FaxNumber.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.FaxNumber.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.FaxNumber.DropDown.AllowDrop = False
        Me.FaxNumber.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.FaxNumber.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.FaxNumber.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FaxNumber.HighlightText = True
        Me.FaxNumber.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.FaxNumber.Location = New System.Drawing.Point(499, 157)
        Me.FaxNumber.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.FaxNumber.Name = "FaxNumber"
        Me.FaxNumber.Size = New System.Drawing.Size(158, 19)
        Me.FaxNumber.TabIndex = 15
        Me.FaxNumber.Text = "12345678901234567890"
        '
        'pnlGaikoku
        '
        Me.pnlGaikoku.Controls.Add(Me.radGaikoku_No)
        Me.pnlGaikoku.Controls.Add(Me.radGaikoku_Yes)
        Me.pnlGaikoku.Location = New System.Drawing.Point(104, 74)
        Me.pnlGaikoku.Name = "pnlGaikoku"
        Me.pnlGaikoku.Size = New System.Drawing.Size(164, 19)
        Me.pnlGaikoku.TabIndex = 7
        '
        'radGaikoku_No
        '
        Me.radGaikoku_No.AutoSize = True
        Me.radGaikoku_No.BackColor = System.Drawing.Color.Transparent
        Me.radGaikoku_No.Location = New System.Drawing.Point(6, 1)
        Me.radGaikoku_No.Name = "radGaikoku_No"
        Me.radGaikoku_No.Size = New System.Drawing.Size(53, 17)
        Me.radGaikoku_No.TabIndex = 0
        Me.radGaikoku_No.TabStop = True
        Me.radGaikoku_No.Text = "国内"
        Me.radGaikoku_No.UseVisualStyleBackColor = False
        '
        'radGaikoku_Yes
        '
        Me.radGaikoku_Yes.AutoSize = True
        Me.radGaikoku_Yes.BackColor = System.Drawing.Color.Transparent
        Me.radGaikoku_Yes.Checked = True
        Me.radGaikoku_Yes.Location = New System.Drawing.Point(80, 1)
        Me.radGaikoku_Yes.Name = "radGaikoku_Yes"
        Me.radGaikoku_Yes.Size = New System.Drawing.Size(53, 17)
        Me.radGaikoku_Yes.TabIndex = 1
        Me.radGaikoku_Yes.TabStop = True
        Me.radGaikoku_Yes.Text = "海外"
        Me.radGaikoku_Yes.UseVisualStyleBackColor = False
        '
        'txtAdr2
        '
        Me.txtAdr2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtAdr2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtAdr2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAdr2.DropDown.AllowDrop = False
        Me.txtAdr2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtAdr2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtAdr2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtAdr2.HighlightText = True
        Me.txtAdr2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtAdr2.Location = New System.Drawing.Point(403, 116)
        Me.txtAdr2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtAdr2.Name = "txtAdr2"
        Me.txtAdr2.Size = New System.Drawing.Size(297, 19)
        Me.txtAdr2.TabIndex = 11
        Me.txtAdr2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtAdr4
        '
        Me.txtAdr4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtAdr4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtAdr4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
        Me.txtAdr4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAdr4.DropDown.AllowDrop = False
        Me.txtAdr4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtAdr4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtAdr4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtAdr4.Format = "H"
        Me.txtAdr4.HighlightText = True
        Me.txtAdr4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtAdr4.Location = New System.Drawing.Point(403, 136)
        Me.txtAdr4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtAdr4.Name = "txtAdr4"
        Me.txtAdr4.Size = New System.Drawing.Size(297, 19)
        Me.txtAdr4.TabIndex = 13
        Me.txtAdr4.Text = "KKKKQKKKKQKKKKQKKKKQ"
        '
        'txtAdr1
        '
        Me.txtAdr1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtAdr1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtAdr1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAdr1.DropDown.AllowDrop = False
        Me.txtAdr1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtAdr1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtAdr1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtAdr1.HighlightText = True
        Me.txtAdr1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtAdr1.Location = New System.Drawing.Point(104, 116)
        Me.txtAdr1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtAdr1.Name = "txtAdr1"
        Me.txtAdr1.Size = New System.Drawing.Size(297, 19)
        Me.txtAdr1.TabIndex = 10
        Me.txtAdr1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtAdr3
        '
        Me.txtAdr3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtAdr3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtAdr3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
        Me.txtAdr3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAdr3.DropDown.AllowDrop = False
        Me.txtAdr3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtAdr3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtAdr3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtAdr3.Format = "H"
        Me.txtAdr3.HighlightText = True
        Me.txtAdr3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtAdr3.Location = New System.Drawing.Point(104, 136)
        Me.txtAdr3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtAdr3.Name = "txtAdr3"
        Me.txtAdr3.Size = New System.Drawing.Size(297, 19)
        Me.txtAdr3.TabIndex = 12
        Me.txtAdr3.Text = "KKKKQKKKKQKKKKQKKKKQ"
        '
        'KanaName
        '
        Me.KanaName.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.KanaName.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.KanaName.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.KanaName.DropDown.AllowDrop = False
        Me.KanaName.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.KanaName.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.KanaName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KanaName.HighlightText = True
        Me.KanaName.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.KanaName.Location = New System.Drawing.Point(499, 32)
        Me.KanaName.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.KanaName.Name = "KanaName"
        Me.KanaName.Size = New System.Drawing.Size(231, 19)
        Me.KanaName.TabIndex = 4
        Me.KanaName.Text = "KKKKQKKKKQKKKKQKKKKQKKKKQKKKKQ"
        '
        'txtMail
        '
        Me.txtMail.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtMail.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtMail.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMail.DropDown.AllowDrop = False
        Me.txtMail.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMail.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtMail.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMail.HighlightText = True
        Me.txtMail.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMail.Location = New System.Drawing.Point(104, 178)
        Me.txtMail.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(364, 19)
        Me.txtMail.TabIndex = 16
        Me.txtMail.Text = "11111222223333344444555556666677777888889999900000"
        '
        'txtUrl
        '
        Me.txtUrl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtUrl.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtUrl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtUrl.DropDown.AllowDrop = False
        Me.txtUrl.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtUrl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtUrl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtUrl.HighlightText = True
        Me.txtUrl.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtUrl.Location = New System.Drawing.Point(104, 199)
        Me.txtUrl.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Size = New System.Drawing.Size(364, 19)
        Me.txtUrl.TabIndex = 17
        Me.txtUrl.Text = "11111222223333344444555556666677777888889999900000"
        '
        'txtRm
        '
        Me.txtRm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtRm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRm.DropDown.AllowDrop = False
        Me.txtRm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtRm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtRm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRm.HighlightText = True
        Me.txtRm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtRm.Location = New System.Drawing.Point(104, 32)
        Me.txtRm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtRm.Name = "txtRm"
        Me.txtRm.Size = New System.Drawing.Size(158, 19)
        Me.txtRm.TabIndex = 3
        Me.txtRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtNm1
        '
        Me.txtNm1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtNm1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtNm1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNm1.DropDown.AllowDrop = False
        Me.txtNm1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNm1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtNm1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNm1.HighlightText = True
        Me.txtNm1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNm1.Location = New System.Drawing.Point(104, 11)
        Me.txtNm1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNm1.Name = "txtNm1"
        Me.txtNm1.Size = New System.Drawing.Size(297, 19)
        Me.txtNm1.TabIndex = 0
        Me.txtNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtNm2
        '
        Me.txtNm2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtNm2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtNm2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNm2.DropDown.AllowDrop = False
        Me.txtNm2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNm2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtNm2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNm2.HighlightText = True
        Me.txtNm2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNm2.Location = New System.Drawing.Point(403, 11)
        Me.txtNm2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNm2.Name = "txtNm2"
        Me.txtNm2.Size = New System.Drawing.Size(297, 19)
        Me.txtNm2.TabIndex = 1
        Me.txtNm2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtPostNo
        '
        Me.txtPostNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtPostNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtPostNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtPostNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPostNo.DropDown.AllowDrop = False
        Me.txtPostNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtPostNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtPostNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPostNo.HighlightText = True
        Me.txtPostNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtPostNo.Location = New System.Drawing.Point(104, 95)
        Me.txtPostNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtPostNo.Name = "txtPostNo"
        Me.txtPostNo.Size = New System.Drawing.Size(76, 19)
        Me.txtPostNo.TabIndex = 9
        Me.txtPostNo.Text = "123-4567"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(403, 53)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(95, 19)
        Me.Label14.TabIndex = 87
        Me.Label14.Text = "事業所"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnMail
        '
        Me.btnMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMail.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMail.ForeColor = System.Drawing.Color.White
        Me.btnMail.Location = New System.Drawing.Point(469, 176)
        Me.btnMail.Name = "btnMail"
        Me.btnMail.Size = New System.Drawing.Size(44, 21)
        Me.btnMail.TabIndex = 61
        Me.btnMail.TabStop = False
        Me.btnMail.Text = "..."
        Me.btnMail.UseVisualStyleBackColor = False
        '
        'btnUrl
        '
        Me.btnUrl.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnUrl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnUrl.ForeColor = System.Drawing.Color.White
        Me.btnUrl.Location = New System.Drawing.Point(469, 199)
        Me.btnUrl.Name = "btnUrl"
        Me.btnUrl.Size = New System.Drawing.Size(44, 21)
        Me.btnUrl.TabIndex = 61
        Me.btnUrl.TabStop = False
        Me.btnUrl.Text = "..."
        Me.btnUrl.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(9, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 19)
        Me.Label11.TabIndex = 87
        Me.Label11.Text = "営業担当者"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.DropDown.AllowDrop = False
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(103, 221)
        Me.txtBikou.MaxLength = 200
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
    End Sub

End Class
