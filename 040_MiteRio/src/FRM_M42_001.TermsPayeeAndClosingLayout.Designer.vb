Partial Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Dim NumberSignDisplayField2 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField2 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        Me.lblDaijinHjo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDaijinHjo.ForeColor = System.Drawing.Color.Black
        Me.lblDaijinHjo.Location = New System.Drawing.Point(9, 19)
        Me.lblDaijinHjo.Name = "lblDaijinHjo"
        Me.lblDaijinHjo.Size = New System.Drawing.Size(95, 19)
        Me.lblDaijinHjo.TabIndex = 179
        Me.lblDaijinHjo.Text = "大蔵大臣補助"
        Me.lblDaijinHjo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label30)
        Me.Panel9.Controls.Add(Me.Label34)
        Me.Panel9.Controls.Add(Me.txtGotantou)
        Me.Panel9.Controls.Add(Me.Label31)
        Me.Panel9.Controls.Add(Me.Label65)
        Me.Panel9.Controls.Add(Me.cboChuPrnFl)
        Me.Panel9.Controls.Add(Me.Label44)
        Me.Panel9.Controls.Add(Me.txtTkaKakeRate)
        Me.Panel9.Controls.Add(Me.Label20)
        Me.Panel9.Controls.Add(Me.Label41)
        Me.Panel9.Controls.Add(Me.Label40)
        Me.Panel9.Controls.Add(Me.Label39)
        Me.Panel9.Controls.Add(Me.Label38)
        Me.Panel9.Controls.Add(Me.cboSirskSyubetu)
        Me.Panel9.Controls.Add(Me.cboTkaSyurui)
        Me.Panel9.Controls.Add(Me.cboKngHsuFl)
        Me.Panel9.Controls.Add(Me.cboTaxHsuFl)
        Me.Panel9.Controls.Add(Me.cboGenkakeFl)
        Me.Panel9.Controls.Add(Me.cboTaxProcFl)
        Me.Panel9.Controls.Add(Me.cboTesuuryoFl)
        Me.Panel9.Controls.Add(Me.Label71)
        Me.Panel9.Controls.Add(Me.Label32)
        Me.Panel9.Controls.Add(Me.Label12)
        Me.Panel9.Controls.Add(Me.Label73)
        Me.Panel9.Controls.Add(Me.txtTegataSite)
        Me.Panel9.Controls.Add(Me.txtKozaCd)
        Me.Panel9.Controls.Add(Me.Label77)
        Me.Panel9.Controls.Add(Me.lblSousaiTokskRm)
        Me.Panel9.Controls.Add(Me.txtSousaiTokskCd)
        Me.Panel9.Controls.Add(Me.Label80)
        Me.Panel9.Controls.Add(Me.lblKozaNm)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 496)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(765, 160)
        Me.Panel9.TabIndex = 2
        '
        'Label30
        '
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label30.Location = New System.Drawing.Point(0, 153)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(745, 2)
        Me.Label30.TabIndex = 228
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(9, 14)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(95, 19)
        Me.Label34.TabIndex = 130
        Me.Label34.Text = "税処理区分"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGotantou
        '
        Me.txtGotantou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtGotantou.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtGotantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGotantou.DropDown.AllowDrop = False
        Me.txtGotantou.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtGotantou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtGotantou.HighlightText = True
        Me.txtGotantou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtGotantou.Location = New System.Drawing.Point(499, 58)
        Me.txtGotantou.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtGotantou.Name = "txtGotantou"
        Me.txtGotantou.Size = New System.Drawing.Size(223, 19)
        Me.txtGotantou.TabIndex = 55
        Me.txtGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(403, 58)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(95, 19)
        Me.Label31.TabIndex = 87
        Me.Label31.Text = "先方担当者"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label65
        '
        Me.Label65.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label65.ForeColor = System.Drawing.Color.Black
        Me.Label65.Location = New System.Drawing.Point(9, 80)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(95, 19)
        Me.Label65.TabIndex = 145
        Me.Label65.Text = "注文書種類"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboChuPrnFl
        '
        Me.cboChuPrnFl.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboChuPrnFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboChuPrnFl.DropDown.AllowResize = False
        Me.cboChuPrnFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChuPrnFl.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboChuPrnFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboChuPrnFl.ListHeaderPane.Visible = False
        Me.cboChuPrnFl.Location = New System.Drawing.Point(104, 80)
        Me.cboChuPrnFl.Name = "cboChuPrnFl"
        Me.cboChuPrnFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboChuPrnFl.Size = New System.Drawing.Size(135, 19)
        Me.cboChuPrnFl.TabIndex = 56
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(380, 63)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(21, 13)
        Me.Label44.TabIndex = 142
        Me.Label44.Text = "％"
        '
        'txtTkaKakeRate
        '
        Me.txtTkaKakeRate.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTkaKakeRate.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer(0) {}
        Me.txtTkaKakeRate.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.txtTkaKakeRate.DropDown.AllowDrop = False
        Me.txtTkaKakeRate.Fields.DecimalPart.MaxDigits = 0
        Me.txtTkaKakeRate.Fields.IntegerPart.GroupSizes = New Integer(0) {}
        Me.txtTkaKakeRate.Fields.IntegerPart.MaxDigits = 9
        Me.txtTkaKakeRate.Fields.IntegerPart.MinDigits = 1
        Me.txtTkaKakeRate.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTkaKakeRate.HighlightText = True
        Me.txtTkaKakeRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTkaKakeRate.Location = New System.Drawing.Point(338, 60)
        Me.txtTkaKakeRate.Name = "txtTkaKakeRate"
        Me.txtTkaKakeRate.orgDisableArrowKeys = False
        Me.txtTkaKakeRate.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtTkaKakeRate.orgMaxValue = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtTkaKakeRate.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTkaKakeRate.Size = New System.Drawing.Size(41, 19)
        Me.txtTkaKakeRate.Spin.AllowSpin = False
        Me.txtTkaKakeRate.Spin.SpinOnKeys = False
        Me.txtTkaKakeRate.Spin.SpinOnWheel = False
        Me.txtTkaKakeRate.Spin.Wrap = False
        Me.txtTkaKakeRate.TabIndex = 54
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(242, 60)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(95, 19)
        Me.Label20.TabIndex = 129
        Me.Label20.Text = "単価掛率"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.Location = New System.Drawing.Point(9, 58)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(95, 19)
        Me.Label41.TabIndex = 128
        Me.Label41.Text = "単価種類"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(403, 36)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(95, 19)
        Me.Label40.TabIndex = 133
        Me.Label40.Text = "金額端数区分"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(9, 36)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(95, 19)
        Me.Label39.TabIndex = 134
        Me.Label39.Text = "税端数区分"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(403, 14)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(95, 19)
        Me.Label38.TabIndex = 132
        Me.Label38.Text = "現掛区分"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSirskSyubetu
        '
        Me.cboSirskSyubetu.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboSirskSyubetu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSirskSyubetu.DropDown.AllowResize = False
        Me.cboSirskSyubetu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSirskSyubetu.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboSirskSyubetu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboSirskSyubetu.ListHeaderPane.Visible = False
        Me.cboSirskSyubetu.Location = New System.Drawing.Point(499, 80)
        Me.cboSirskSyubetu.Name = "cboSirskSyubetu"
        Me.cboSirskSyubetu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSirskSyubetu.Size = New System.Drawing.Size(128, 19)
        Me.cboSirskSyubetu.TabIndex = 57
        '
        'cboTkaSyurui
        '
        Me.cboTkaSyurui.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboTkaSyurui.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTkaSyurui.DropDown.AllowResize = False
        Me.cboTkaSyurui.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTkaSyurui.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboTkaSyurui.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTkaSyurui.ListHeaderPane.Visible = False
        Me.cboTkaSyurui.Location = New System.Drawing.Point(104, 58)
        Me.cboTkaSyurui.Name = "cboTkaSyurui"
        Me.cboTkaSyurui.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTkaSyurui.Size = New System.Drawing.Size(135, 19)
        Me.cboTkaSyurui.TabIndex = 53
        '
        'cboKngHsuFl
        '
        Me.cboKngHsuFl.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboKngHsuFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKngHsuFl.DropDown.AllowResize = False
        Me.cboKngHsuFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKngHsuFl.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboKngHsuFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboKngHsuFl.ListHeaderPane.Visible = False
        Me.cboKngHsuFl.Location = New System.Drawing.Point(499, 36)
        Me.cboKngHsuFl.Name = "cboKngHsuFl"
        Me.cboKngHsuFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKngHsuFl.Size = New System.Drawing.Size(128, 19)
        Me.cboKngHsuFl.TabIndex = 52
        '
        'cboTaxHsuFl
        '
        Me.cboTaxHsuFl.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboTaxHsuFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTaxHsuFl.DropDown.AllowResize = False
        Me.cboTaxHsuFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxHsuFl.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboTaxHsuFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTaxHsuFl.ListHeaderPane.Visible = False
        Me.cboTaxHsuFl.Location = New System.Drawing.Point(104, 36)
        Me.cboTaxHsuFl.Name = "cboTaxHsuFl"
        Me.cboTaxHsuFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTaxHsuFl.Size = New System.Drawing.Size(135, 19)
        Me.cboTaxHsuFl.TabIndex = 51
        '
        'cboGenkakeFl
        '
        Me.cboGenkakeFl.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboGenkakeFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboGenkakeFl.DropDown.AllowResize = False
        Me.cboGenkakeFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGenkakeFl.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboGenkakeFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboGenkakeFl.ListHeaderPane.Visible = False
        Me.cboGenkakeFl.Location = New System.Drawing.Point(499, 14)
        Me.cboGenkakeFl.Name = "cboGenkakeFl"
        Me.cboGenkakeFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboGenkakeFl.Size = New System.Drawing.Size(128, 19)
        Me.cboGenkakeFl.TabIndex = 50
        '
        'cboTaxProcFl
        '
        Me.cboTaxProcFl.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboTaxProcFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTaxProcFl.DropDown.AllowResize = False
        Me.cboTaxProcFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxProcFl.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboTaxProcFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTaxProcFl.ListHeaderPane.Visible = False
        Me.cboTaxProcFl.Location = New System.Drawing.Point(104, 14)
        Me.cboTaxProcFl.Name = "cboTaxProcFl"
        Me.cboTaxProcFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTaxProcFl.Size = New System.Drawing.Size(135, 19)
        Me.cboTaxProcFl.TabIndex = 49
        '
        'cboTesuuryoFl
        '
        Me.cboTesuuryoFl.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboTesuuryoFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTesuuryoFl.DropDown.AllowResize = False
        Me.cboTesuuryoFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTesuuryoFl.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboTesuuryoFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTesuuryoFl.ListHeaderPane.Visible = False
        Me.cboTesuuryoFl.Location = New System.Drawing.Point(104, 102)
        Me.cboTesuuryoFl.Name = "cboTesuuryoFl"
        Me.cboTesuuryoFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTesuuryoFl.Size = New System.Drawing.Size(135, 19)
        Me.cboTesuuryoFl.TabIndex = 58
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label71.ForeColor = System.Drawing.Color.Black
        Me.Label71.Location = New System.Drawing.Point(9, 102)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(95, 19)
        Me.Label71.TabIndex = 174
        Me.Label71.Text = "手数料負担"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(9, 124)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(95, 19)
        Me.Label32.TabIndex = 174
        Me.Label32.Text = "取引口座"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(403, 80)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 19)
        Me.Label12.TabIndex = 87
        Me.Label12.Text = "仕入先種別"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label73
        '
        Me.Label73.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label73.ForeColor = System.Drawing.Color.Black
        Me.Label73.Location = New System.Drawing.Point(403, 102)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(95, 19)
        Me.Label73.TabIndex = 176
        Me.Label73.Text = "手形サイト"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTegataSite
        '
        Me.txtTegataSite.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTegataSite.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField2.GroupSizes = New Integer(0) {}
        Me.txtTegataSite.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField2, NumberIntegerPartDisplayField2})
        Me.txtTegataSite.DropDown.AllowDrop = False
        Me.txtTegataSite.Fields.DecimalPart.MaxDigits = 0
        Me.txtTegataSite.Fields.IntegerPart.GroupSizes = New Integer(0) {}
        Me.txtTegataSite.Fields.IntegerPart.MaxDigits = 9
        Me.txtTegataSite.Fields.IntegerPart.MinDigits = 1
        Me.txtTegataSite.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTegataSite.HighlightText = True
        Me.txtTegataSite.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTegataSite.Location = New System.Drawing.Point(499, 102)
        Me.txtTegataSite.Name = "txtTegataSite"
        Me.txtTegataSite.orgDisableArrowKeys = False
        Me.txtTegataSite.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtTegataSite.orgMaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtTegataSite.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTegataSite.Size = New System.Drawing.Size(63, 19)
        Me.txtTegataSite.Spin.AllowSpin = False
        Me.txtTegataSite.Spin.SpinOnKeys = False
        Me.txtTegataSite.Spin.SpinOnWheel = False
        Me.txtTegataSite.Spin.Wrap = False
        Me.txtTegataSite.TabIndex = 59
        Me.txtTegataSite.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'txtKozaCd
        '
        Me.txtKozaCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKozaCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKozaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKozaCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKozaCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKozaCd.Format = "Aa9"
        Me.txtKozaCd.HighlightText = True
        Me.txtKozaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKozaCd.Location = New System.Drawing.Point(104, 124)
        Me.txtKozaCd.MaxLength = 7
        Me.txtKozaCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKozaCd.Name = "txtKozaCd"
        Me.txtKozaCd.orgInvalidCdClear = True
        Me.txtKozaCd.orgLabelNm1 = Me.lblKozaNm
        Me.txtKozaCd.orgLabelNm2 = Nothing
        Me.txtKozaCd.orgLabelRm = Nothing
        Me.txtKozaCd.orgNeedKeyDownSansyo = True
        Me.txtKozaCd.orgNeedValidCheck = True
        Me.txtKozaCd.orgNeedZaikoYou = False
        Me.txtKozaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKozaCd.orgTargetMaster = Global.MiteRio.Ctl_GcCdBox.CdBoxMstType.Koza
        Me.txtKozaCd.Size = New System.Drawing.Size(80, 19)
        Me.txtKozaCd.TabIndex = 60
        Me.txtKozaCd.Text = "1234"
        '
        'lblKozaNm
        '
        Me.lblKozaNm.AutoSize = True
        Me.lblKozaNm.Location = New System.Drawing.Point(187, 127)
        Me.lblKozaNm.Name = "lblKozaNm"
        Me.lblKozaNm.Size = New System.Drawing.Size(217, 13)
        Me.lblKozaNm.TabIndex = 194
        Me.lblKozaNm.Text = "口座名４５６７８９０１２３４５"
        Me.lblKozaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(564, 105)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(21, 13)
        Me.Label77.TabIndex = 203
        Me.Label77.Text = "日"
        '
        'lblSousaiTokskRm
        '
        Me.lblSousaiTokskRm.AutoSize = True
        Me.lblSousaiTokskRm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSousaiTokskRm.Location = New System.Drawing.Point(638, 127)
        Me.lblSousaiTokskRm.Name = "lblSousaiTokskRm"
        Me.lblSousaiTokskRm.Size = New System.Drawing.Size(105, 13)
        Me.lblSousaiTokskRm.TabIndex = 226
        Me.lblSousaiTokskRm.Text = "相殺得意先略名"
        Me.lblSousaiTokskRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSousaiTokskCd
        '
        Me.txtSousaiTokskCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSousaiTokskCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtSousaiTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSousaiTokskCd.DropDown.AllowDrop = False
        Me.txtSousaiTokskCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSousaiTokskCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSousaiTokskCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSousaiTokskCd.Format = "Aa9#"
        Me.txtSousaiTokskCd.HighlightText = True
        Me.txtSousaiTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSousaiTokskCd.Location = New System.Drawing.Point(499, 124)
        Me.txtSousaiTokskCd.MaxLength = 14
        Me.txtSousaiTokskCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSousaiTokskCd.Name = "txtSousaiTokskCd"
        Me.txtSousaiTokskCd.orgInvalidCdClear = True
        Me.txtSousaiTokskCd.orgLabelNm1 = Nothing
        Me.txtSousaiTokskCd.orgLabelNm2 = Nothing
        Me.txtSousaiTokskCd.orgLabelRm = Me.lblSousaiTokskRm
        Me.txtSousaiTokskCd.orgNeedKeyDownSansyo = True
        Me.txtSousaiTokskCd.orgNeedValidCheck = True
        Me.txtSousaiTokskCd.orgNeedZaikoYou = False
        Me.txtSousaiTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSousaiTokskCd.orgTargetMaster = Global.MiteRio.Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtSousaiTokskCd.Size = New System.Drawing.Size(135, 19)
        Me.txtSousaiTokskCd.TabIndex = 61
        Me.txtSousaiTokskCd.Text = "12345678901234"
        '
        'Label80
        '
        Me.Label80.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label80.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label80.ForeColor = System.Drawing.Color.Black
        Me.Label80.Location = New System.Drawing.Point(403, 124)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(95, 19)
        Me.Label80.TabIndex = 227
        Me.Label80.Text = "相殺得意先"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label8)
        Me.Panel6.Controls.Add(Me.lblSihskRm)
        Me.Panel6.Controls.Add(Me.txtSihskCd)
        Me.Panel6.Controls.Add(Me.Label51)
        Me.Panel6.Controls.Add(Me.Label50)
        Me.Panel6.Controls.Add(Me.Label49)
        Me.Panel6.Controls.Add(Me.pnlSime)
        Me.Panel6.Controls.Add(Me.Label45)
        Me.Panel6.Controls.Add(Me.cboSimeYmd1)
        Me.Panel6.Controls.Add(Me.cboSimeYmd2)
        Me.Panel6.Controls.Add(Me.cboSimeYmd3)
        Me.Panel6.Controls.Add(Me.Label21)
        Me.Panel6.Controls.Add(Me.Label46)
        Me.Panel6.Controls.Add(Me.Label47)
        Me.Panel6.Controls.Add(Me.txtKaisyuCd1)
        Me.Panel6.Controls.Add(Me.txtKaisyuCd2)
        Me.Panel6.Controls.Add(Me.txtKaisyuCd3)
        Me.Panel6.Controls.Add(Me.btnYoteiKakunin)
        Me.Panel6.Controls.Add(Me.chkOyaFl)
        Me.Panel6.Controls.Add(Me.lblKaisyuTudo)
        Me.Panel6.Controls.Add(Me.txtKaisyuCdTudo)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 352)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(765, 144)
        Me.Panel6.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(9, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 19)
        Me.Label8.TabIndex = 87
        Me.Label8.Text = "支払先"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSihskRm
        '
        Me.lblSihskRm.AutoSize = True
        Me.lblSihskRm.Location = New System.Drawing.Point(442, 12)
        Me.lblSihskRm.Name = "lblSihskRm"
        Me.lblSihskRm.Size = New System.Drawing.Size(119, 13)
        Me.lblSihskRm.TabIndex = 42
        Me.lblSihskRm.Text = "支払先略名８９０"
        '
        'txtSihskCd
        '
        Me.txtSihskCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSihskCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtSihskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSihskCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSihskCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSihskCd.Format = "Aa9#"
        Me.txtSihskCd.HighlightText = True
        Me.txtSihskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSihskCd.Location = New System.Drawing.Point(303, 9)
        Me.txtSihskCd.MaxLength = 14
        Me.txtSihskCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSihskCd.Name = "txtSihskCd"
        Me.txtSihskCd.orgInvalidCdClear = True
        Me.txtSihskCd.orgLabelNm1 = Nothing
        Me.txtSihskCd.orgLabelNm2 = Nothing
        Me.txtSihskCd.orgLabelRm = Me.lblSihskRm
        Me.txtSihskCd.orgNeedKeyDownSansyo = True
        Me.txtSihskCd.orgNeedValidCheck = False
        Me.txtSihskCd.orgNeedZaikoYou = False
        Me.txtSihskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSihskCd.orgTargetMaster = Global.MiteRio.Ctl_GcCdBox.CdBoxMstType.Sihsk
        Me.txtSihskCd.Size = New System.Drawing.Size(135, 19)
        Me.txtSihskCd.TabIndex = 34
        Me.txtSihskCd.Text = "1234567"
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label51.ForeColor = System.Drawing.Color.Black
        Me.Label51.Location = New System.Drawing.Point(53, 110)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(44, 19)
        Me.Label51.TabIndex = 136
        Me.Label51.Text = "締３"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label50.ForeColor = System.Drawing.Color.Black
        Me.Label50.Location = New System.Drawing.Point(53, 90)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(44, 19)
        Me.Label50.TabIndex = 139
        Me.Label50.Text = "締２"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label49.ForeColor = System.Drawing.Color.Black
        Me.Label49.Location = New System.Drawing.Point(53, 70)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(44, 19)
        Me.Label49.TabIndex = 138
        Me.Label49.Text = "締１"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSime
        '
        Me.pnlSime.Controls.Add(Me.radSimeTuki)
        Me.pnlSime.Controls.Add(Me.radSimeSyu)
        Me.pnlSime.Controls.Add(Me.radSimeTudo)
        Me.pnlSime.Location = New System.Drawing.Point(104, 31)
        Me.pnlSime.Name = "pnlSime"
        Me.pnlSime.Size = New System.Drawing.Size(268, 19)
        Me.pnlSime.TabIndex = 35
        '
        'radSimeTuki
        '
        Me.radSimeTuki.AutoSize = True
        Me.radSimeTuki.Location = New System.Drawing.Point(9, 1)
        Me.radSimeTuki.Name = "radSimeTuki"
        Me.radSimeTuki.Size = New System.Drawing.Size(67, 17)
        Me.radSimeTuki.TabIndex = 0
        Me.radSimeTuki.TabStop = True
        Me.radSimeTuki.Text = "月締め"
        Me.radSimeTuki.UseVisualStyleBackColor = True
        '
        'radSimeSyu
        '
        Me.radSimeSyu.AutoSize = True
        Me.radSimeSyu.Location = New System.Drawing.Point(99, 1)
        Me.radSimeSyu.Name = "radSimeSyu"
        Me.radSimeSyu.Size = New System.Drawing.Size(67, 17)
        Me.radSimeSyu.TabIndex = 1
        Me.radSimeSyu.TabStop = True
        Me.radSimeSyu.Text = "週締め"
        Me.radSimeSyu.UseVisualStyleBackColor = True
        '
        'radSimeTudo
        '
        Me.radSimeTudo.AutoSize = True
        Me.radSimeTudo.Location = New System.Drawing.Point(181, 1)
        Me.radSimeTudo.Name = "radSimeTudo"
        Me.radSimeTudo.Size = New System.Drawing.Size(81, 17)
        Me.radSimeTudo.TabIndex = 2
        Me.radSimeTudo.TabStop = True
        Me.radSimeTudo.Text = "都度支払"
        Me.radSimeTudo.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label45.ForeColor = System.Drawing.Color.Black
        Me.Label45.Location = New System.Drawing.Point(9, 31)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(95, 19)
        Me.Label45.TabIndex = 131
        Me.Label45.Text = "締切"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSimeYmd1
        '
        Me.cboSimeYmd1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboSimeYmd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSimeYmd1.DropDown.AllowResize = False
        Me.cboSimeYmd1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSimeYmd1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboSimeYmd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboSimeYmd1.ListHeaderPane.Visible = False
        Me.cboSimeYmd1.Location = New System.Drawing.Point(97, 70)
        Me.cboSimeYmd1.Name = "cboSimeYmd1"
        Me.cboSimeYmd1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSimeYmd1.Size = New System.Drawing.Size(45, 19)
        Me.cboSimeYmd1.TabIndex = 37
        '
        'cboSimeYmd2
        '
        Me.cboSimeYmd2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboSimeYmd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSimeYmd2.DropDown.AllowResize = False
        Me.cboSimeYmd2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSimeYmd2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboSimeYmd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboSimeYmd2.ListHeaderPane.Visible = False
        Me.cboSimeYmd2.Location = New System.Drawing.Point(97, 90)
        Me.cboSimeYmd2.Name = "cboSimeYmd2"
        Me.cboSimeYmd2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSimeYmd2.Size = New System.Drawing.Size(45, 19)
        Me.cboSimeYmd2.TabIndex = 39
        '
        'cboSimeYmd3
        '
        Me.cboSimeYmd3.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboSimeYmd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSimeYmd3.DropDown.AllowResize = False
        Me.cboSimeYmd3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSimeYmd3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboSimeYmd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboSimeYmd3.ListHeaderPane.Visible = False
        Me.cboSimeYmd3.Location = New System.Drawing.Point(97, 110)
        Me.cboSimeYmd3.Name = "cboSimeYmd3"
        Me.cboSimeYmd3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSimeYmd3.Size = New System.Drawing.Size(45, 19)
        Me.cboSimeYmd3.TabIndex = 41
        '
        'Label21
        '
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Location = New System.Drawing.Point(0, 136)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(745, 2)
        Me.Label21.TabIndex = 191
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label46.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Location = New System.Drawing.Point(97, 52)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(45, 17)
        Me.Label46.TabIndex = 215
        Me.Label46.Text = "締日"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label47.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(145, 52)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(60, 17)
        Me.Label47.TabIndex = 216
        Me.Label47.Text = "支払方法"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKaisyuCd1
        '
        Me.txtKaisyuCd1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKaisyuCd1.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKaisyuCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKaisyuCd1.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKaisyuCd1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKaisyuCd1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisyuCd1.Format = "Aa9#"
        Me.txtKaisyuCd1.HighlightText = True
        Me.txtKaisyuCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKaisyuCd1.Location = New System.Drawing.Point(145, 70)
        Me.txtKaisyuCd1.MaxLength = 4
        Me.txtKaisyuCd1.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKaisyuCd1.Name = "txtKaisyuCd1"
        Me.txtKaisyuCd1.orgInvalidCdClear = True
        Me.txtKaisyuCd1.orgLabelNm1 = Nothing
        Me.txtKaisyuCd1.orgLabelNm2 = Nothing
        Me.txtKaisyuCd1.orgLabelRm = Nothing
        Me.txtKaisyuCd1.orgNeedKeyDownSansyo = True
        Me.txtKaisyuCd1.orgNeedValidCheck = True
        Me.txtKaisyuCd1.orgNeedZaikoYou = False
        Me.txtKaisyuCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKaisyuCd1.orgTargetMaster = Global.MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd1.Size = New System.Drawing.Size(60, 19)
        Me.txtKaisyuCd1.TabIndex = 38
        Me.txtKaisyuCd1.Text = "1234"
        '
        'txtKaisyuCd2
        '
        Me.txtKaisyuCd2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKaisyuCd2.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKaisyuCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKaisyuCd2.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKaisyuCd2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKaisyuCd2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisyuCd2.Format = "Aa9#"
        Me.txtKaisyuCd2.HighlightText = True
        Me.txtKaisyuCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKaisyuCd2.Location = New System.Drawing.Point(145, 90)
        Me.txtKaisyuCd2.MaxLength = 4
        Me.txtKaisyuCd2.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKaisyuCd2.Name = "txtKaisyuCd2"
        Me.txtKaisyuCd2.orgInvalidCdClear = True
        Me.txtKaisyuCd2.orgLabelNm1 = Nothing
        Me.txtKaisyuCd2.orgLabelNm2 = Nothing
        Me.txtKaisyuCd2.orgLabelRm = Nothing
        Me.txtKaisyuCd2.orgNeedKeyDownSansyo = True
        Me.txtKaisyuCd2.orgNeedValidCheck = True
        Me.txtKaisyuCd2.orgNeedZaikoYou = False
        Me.txtKaisyuCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKaisyuCd2.orgTargetMaster = Global.MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd2.Size = New System.Drawing.Size(60, 19)
        Me.txtKaisyuCd2.TabIndex = 40
        Me.txtKaisyuCd2.Text = "1234"
        '
        'txtKaisyuCd3
        '
        Me.txtKaisyuCd3.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKaisyuCd3.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKaisyuCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKaisyuCd3.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKaisyuCd3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKaisyuCd3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisyuCd3.Format = "Aa9#"
        Me.txtKaisyuCd3.HighlightText = True
        Me.txtKaisyuCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKaisyuCd3.Location = New System.Drawing.Point(145, 110)
        Me.txtKaisyuCd3.MaxLength = 4
        Me.txtKaisyuCd3.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKaisyuCd3.Name = "txtKaisyuCd3"
        Me.txtKaisyuCd3.orgInvalidCdClear = True
        Me.txtKaisyuCd3.orgLabelNm1 = Nothing
        Me.txtKaisyuCd3.orgLabelNm2 = Nothing
        Me.txtKaisyuCd3.orgLabelRm = Nothing
        Me.txtKaisyuCd3.orgNeedKeyDownSansyo = True
        Me.txtKaisyuCd3.orgNeedValidCheck = True
        Me.txtKaisyuCd3.orgNeedZaikoYou = False
        Me.txtKaisyuCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKaisyuCd3.orgTargetMaster = Global.MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCd3.Size = New System.Drawing.Size(60, 19)
        Me.txtKaisyuCd3.TabIndex = 42
        Me.txtKaisyuCd3.Text = "1234"
        '
        'btnYoteiKakunin
        '
        Me.btnYoteiKakunin.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnYoteiKakunin.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnYoteiKakunin.ForeColor = System.Drawing.Color.White
        Me.btnYoteiKakunin.Location = New System.Drawing.Point(605, 9)
        Me.btnYoteiKakunin.Name = "btnYoteiKakunin"
        Me.btnYoteiKakunin.Size = New System.Drawing.Size(114, 23)
        Me.btnYoteiKakunin.TabIndex = 224
        Me.btnYoteiKakunin.TabStop = False
        Me.btnYoteiKakunin.Text = "支払予定確認(&Y)"
        Me.btnYoteiKakunin.UseVisualStyleBackColor = False
        '
        'chkOyaFl
        '
        Me.chkOyaFl.AutoSize = True
        Me.chkOyaFl.Checked = True
        Me.chkOyaFl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOyaFl.Location = New System.Drawing.Point(108, 11)
        Me.chkOyaFl.Name = "chkOyaFl"
        Me.chkOyaFl.Size = New System.Drawing.Size(166, 17)
        Me.chkOyaFl.TabIndex = 33
        Me.chkOyaFl.Text = "支払先として使用する"
        Me.chkOyaFl.UseVisualStyleBackColor = True
        '
        'lblKaisyuTudo
        '
        Me.lblKaisyuTudo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKaisyuTudo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKaisyuTudo.ForeColor = System.Drawing.Color.Black
        Me.lblKaisyuTudo.Location = New System.Drawing.Point(372, 31)
        Me.lblKaisyuTudo.Name = "lblKaisyuTudo"
        Me.lblKaisyuTudo.Size = New System.Drawing.Size(95, 19)
        Me.lblKaisyuTudo.TabIndex = 229
        Me.lblKaisyuTudo.Text = "都度支払方法"
        Me.lblKaisyuTudo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKaisyuCdTudo
        '
        Me.txtKaisyuCdTudo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKaisyuCdTudo.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKaisyuCdTudo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKaisyuCdTudo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKaisyuCdTudo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKaisyuCdTudo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisyuCdTudo.Format = "Aa9#"
        Me.txtKaisyuCdTudo.HighlightText = True
        Me.txtKaisyuCdTudo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKaisyuCdTudo.Location = New System.Drawing.Point(468, 31)
        Me.txtKaisyuCdTudo.MaxLength = 4
        Me.txtKaisyuCdTudo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKaisyuCdTudo.Name = "txtKaisyuCdTudo"
        Me.txtKaisyuCdTudo.orgInvalidCdClear = True
        Me.txtKaisyuCdTudo.orgLabelNm1 = Nothing
        Me.txtKaisyuCdTudo.orgLabelNm2 = Nothing
        Me.txtKaisyuCdTudo.orgLabelRm = Nothing
        Me.txtKaisyuCdTudo.orgNeedKeyDownSansyo = True
        Me.txtKaisyuCdTudo.orgNeedValidCheck = True
        Me.txtKaisyuCdTudo.orgNeedZaikoYou = False
        Me.txtKaisyuCdTudo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKaisyuCdTudo.orgTargetMaster = Global.MiteRio.Ctl_GcCdBox.CdBoxMstType.Kaisyu
        Me.txtKaisyuCdTudo.Size = New System.Drawing.Size(60, 19)
        Me.txtKaisyuCdTudo.TabIndex = 36
        Me.txtKaisyuCdTudo.Text = "1234"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.txtBikou3)
        Me.Panel8.Controls.Add(Me.txtBikou2)
        Me.Panel8.Controls.Add(Me.Label48)
        Me.Panel8.Controls.Add(Me.Label37)
        Me.Panel8.Controls.Add(Me.Label2)
        Me.Panel8.Controls.Add(Me.txtTelno)
        Me.Panel8.Controls.Add(Me.txtFaxno)
        Me.Panel8.Controls.Add(Me.txtAdr2)
        Me.Panel8.Controls.Add(Me.lblTanRm)
        Me.Panel8.Controls.Add(Me.txtAdr4)
        Me.Panel8.Controls.Add(Me.txtAdr1)
        Me.Panel8.Controls.Add(Me.txtAdr3)
        Me.Panel8.Controls.Add(Me.txtKm)
        Me.Panel8.Controls.Add(Me.txtMail)
        Me.Panel8.Controls.Add(Me.txtUrl)
        Me.Panel8.Controls.Add(Me.txtEigTntCd)
        Me.Panel8.Controls.Add(Me.txtRm)
        Me.Panel8.Controls.Add(Me.cboKeisyoNm)
        Me.Panel8.Controls.Add(Me.txtNm1)
        Me.Panel8.Controls.Add(Me.txtKeisyoNm)
        Me.Panel8.Controls.Add(Me.txtNm2)
        Me.Panel8.Controls.Add(Me.txtPostNo)
        Me.Panel8.Controls.Add(Me.btnMail)
        Me.Panel8.Controls.Add(Me.btnUrl)
        Me.Panel8.Controls.Add(Me.txtBikou)
        Me.Panel8.Controls.Add(Me.Label43)
        Me.Panel8.Controls.Add(Me.Label4)
        Me.Panel8.Controls.Add(Me.Label42)
        Me.Panel8.Controls.Add(Me.Label5)
        Me.Panel8.Controls.Add(Me.Label6)
        Me.Panel8.Controls.Add(Me.Label7)
        Me.Panel8.Controls.Add(Me.Label9)
        Me.Panel8.Controls.Add(Me.Label10)
        Me.Panel8.Controls.Add(Me.Label22)
        Me.Panel8.Controls.Add(Me.Label23)
        Me.Panel8.Controls.Add(Me.Label27)
        Me.Panel8.Controls.Add(Me.Label14)
        Me.Panel8.Controls.Add(Me.cboSiyoKbn)
        Me.Panel8.Controls.Add(Me.Label11)
        Me.Panel8.Controls.Add(Me.pnlGaikoku)
        Me.Panel8.Controls.Add(Me.Label15)
        Me.Panel8.Controls.Add(Me.lblTukaCd_Title)
        Me.Panel8.Controls.Add(Me.cboJigyou)
        Me.Panel8.Controls.Add(Me.lblGaikoku_Title)
        Me.Panel8.Controls.Add(Me.txtTukaCd)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(765, 352)
        Me.Panel8.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(9, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "名称１"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTelno
        '
        Me.txtTelno.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTelno.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTelno.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtTelno.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTelno.DropDown.AllowDrop = False
        Me.txtTelno.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTelno.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTelno.HighlightText = True
        Me.txtTelno.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTelno.Location = New System.Drawing.Point(104, 163)
        Me.txtTelno.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTelno.Name = "txtTelno"
        Me.txtTelno.Size = New System.Drawing.Size(158, 19)
        Me.txtTelno.TabIndex = 14
        Me.txtTelno.Text = "12345678901234567890"
        '
        'txtFaxno
        '
        Me.txtFaxno.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFaxno.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtFaxno.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtFaxno.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFaxno.DropDown.AllowDrop = False
        Me.txtFaxno.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFaxno.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFaxno.HighlightText = True
        Me.txtFaxno.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFaxno.Location = New System.Drawing.Point(499, 163)
        Me.txtFaxno.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFaxno.Name = "txtFaxno"
        Me.txtFaxno.Size = New System.Drawing.Size(158, 19)
        Me.txtFaxno.TabIndex = 15
        Me.txtFaxno.Text = "12345678901234567890"
        '
        'txtAdr2
        '
        Me.txtAdr2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtAdr2.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtAdr2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAdr2.DropDown.AllowDrop = False
    End Sub

End Class
