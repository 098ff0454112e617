Partial Class CustomerMasterForm
    Inherits FRM_COM01_001

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim NumberSignDisplayField1 As GrapeCity.Win.Editors.Fields.NumberSignDisplayField = New GrapeCity.Win.Editors.Fields.NumberSignDisplayField()
        Dim NumberIntegerPartDisplayField1 As GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField = New GrapeCity.Win.Editors.Fields.NumberIntegerPartDisplayField()
        '
        'lblTokskKbn5
        '
        Me.lblTokskKbn5.Size = New System.Drawing.Size(80, 18)
        Me.lblTokskKbn5.TabIndex = 87
        Me.lblTokskKbn5.Text = "名称未設定"
        Me.lblTokskKbn5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTokskKbn1
        '
        Me.txtTokskKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn1.DropDown.AllowDrop = False
        Me.txtTokskKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskKbn1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskKbn1.Format = "H"
        Me.txtTokskKbn1.HighlightText = True
        Me.txtTokskKbn1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskKbn1.Location = New System.Drawing.Point(186, 89)
        Me.txtTokskKbn1.MaxLength = 1
        Me.txtTokskKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtTokskKbn1.Name = "txtTokskKbn1"
        Me.txtTokskKbn1.Size = New System.Drawing.Size(23, 19)
        Me.txtTokskKbn1.TabIndex = 6
        '
        'txtTokskKbn2
        '
        Me.txtTokskKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn2.DropDown.AllowDrop = False
        Me.txtTokskKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskKbn2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskKbn2.Format = "H"
        Me.txtTokskKbn2.HighlightText = True
        Me.txtTokskKbn2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskKbn2.Location = New System.Drawing.Point(301, 89)
        Me.txtTokskKbn2.MaxLength = 1
        Me.txtTokskKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtTokskKbn2.Name = "txtTokskKbn2"
        Me.txtTokskKbn2.Size = New System.Drawing.Size(23, 19)
        Me.txtTokskKbn2.TabIndex = 7
        '
        'txtTokskKbn3
        '
        Me.txtTokskKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn3.DropDown.AllowDrop = False
        Me.txtTokskKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskKbn3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskKbn3.Format = "H"
        Me.txtTokskKbn3.HighlightText = True
        Me.txtTokskKbn3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskKbn3.Location = New System.Drawing.Point(417, 89)
        Me.txtTokskKbn3.MaxLength = 1
        Me.txtTokskKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtTokskKbn3.Name = "txtTokskKbn3"
        Me.txtTokskKbn3.Size = New System.Drawing.Size(23, 19)
        Me.txtTokskKbn3.TabIndex = 8
        '
        'txtTokskKbn4
        '
        Me.txtTokskKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn4.DropDown.AllowDrop = False
        Me.txtTokskKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskKbn4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTokskKbn4.Format = "H"
        Me.txtTokskKbn4.HighlightText = True
        Me.txtTokskKbn4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskKbn4.Location = New System.Drawing.Point(532, 89)
        Me.txtTokskKbn4.MaxLength = 1
        Me.txtTokskKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtTokskKbn4.Name = "txtTokskKbn4"
        Me.txtTokskKbn4.Size = New System.Drawing.Size(23, 19)
        Me.txtTokskKbn4.TabIndex = 9
        '
        'cboTkaSyurui
        '
        Me.cboTkaSyurui.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTkaSyurui.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTkaSyurui.DropDown.AllowResize = False
        Me.cboTkaSyurui.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTkaSyurui.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboTkaSyurui.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTkaSyurui.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTkaSyurui.ListHeaderPane.Visible = False
        Me.cboTkaSyurui.Location = New System.Drawing.Point(104, 55)
        Me.cboTkaSyurui.Name = "cboTkaSyurui"
        Me.cboTkaSyurui.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTkaSyurui.Size = New System.Drawing.Size(135, 19)
        Me.cboTkaSyurui.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Location = New System.Drawing.Point(0, 267)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(745, 2)
        Me.Label16.TabIndex = 188
        '
        'pnlFurikae
        '
        Me.pnlFurikae.Controls.Add(Me.Label82)
        Me.pnlFurikae.Controls.Add(Me.AutoDebitRequiredCheck)
        Me.pnlFurikae.Controls.Add(Me.Label92)
        Me.pnlFurikae.Controls.Add(Me.pnlJidoHikiKozaFl)
        Me.pnlFurikae.Controls.Add(Me.pnlJidoKozaSyu)
        Me.pnlFurikae.Controls.Add(Me.Label85)
        Me.pnlFurikae.Controls.Add(Me.Label86)
        Me.pnlFurikae.Controls.Add(Me.Label87)
        Me.pnlFurikae.Controls.Add(Me.Label88)
        Me.pnlFurikae.Controls.Add(Me.Label76)
        Me.pnlFurikae.Controls.Add(Me.Label89)
        Me.pnlFurikae.Controls.Add(Me.Label90)
        Me.pnlFurikae.Controls.Add(Me.Label91)
        Me.pnlFurikae.Controls.Add(Me.txtJidoMeigi)
        Me.pnlFurikae.Controls.Add(Me.txtJidoKozaNo)
        Me.pnlFurikae.Controls.Add(Me.txtJidoSitenNm)
        Me.pnlFurikae.Controls.Add(Me.txtJidoSitenCd)
        Me.pnlFurikae.Controls.Add(Me.txtJidoBankNm)
        Me.pnlFurikae.Controls.Add(Me.txtJidoBankCd)
        Me.pnlFurikae.Controls.Add(Me.Label81)
        Me.pnlFurikae.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFurikae.Location = New System.Drawing.Point(0, 720)
        Me.pnlFurikae.Name = "pnlFurikae"
        Me.pnlFurikae.Size = New System.Drawing.Size(788, 182)
        Me.pnlFurikae.TabIndex = 4
        '
        'Label82
        '
        Me.Label82.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label82.Location = New System.Drawing.Point(0, 175)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(745, 2)
        Me.Label82.TabIndex = 189
        '
        'AutoDebitRequiredCheck
        '
        Me.AutoDebitRequiredCheck.AutoSize = True
        Me.AutoDebitRequiredCheck.Location = New System.Drawing.Point(107, 6)
        Me.AutoDebitRequiredCheck.Name = "chkJidoHikiYouhi"
        Me.AutoDebitRequiredCheck.Size = New System.Drawing.Size(54, 17)
        Me.AutoDebitRequiredCheck.TabIndex = 144
        Me.AutoDebitRequiredCheck.Text = "必要"
        Me.AutoDebitRequiredCheck.UseVisualStyleBackColor = True
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label92.Location = New System.Drawing.Point(9, 35)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(63, 13)
        Me.Label92.TabIndex = 161
        Me.Label92.Text = "引落口座"
        '
        'pnlJidoHikiKozaFl
        '
        Me.pnlJidoHikiKozaFl.Controls.Add(Me.radJidoHikiKozaFl_KozaCd)
        Me.pnlJidoHikiKozaFl.Controls.Add(Me.radJidoHikiKozaFl_Toksk)
        Me.pnlJidoHikiKozaFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlJidoHikiKozaFl.Location = New System.Drawing.Point(105, 54)
        Me.pnlJidoHikiKozaFl.Name = "pnlJidoHikiKozaFl"
        Me.pnlJidoHikiKozaFl.Size = New System.Drawing.Size(287, 19)
        Me.pnlJidoHikiKozaFl.TabIndex = 145
        '
        'radJidoHikiKozaFl_KozaCd
        '
        Me.radJidoHikiKozaFl_KozaCd.AutoSize = True
        Me.radJidoHikiKozaFl_KozaCd.BackColor = System.Drawing.Color.Transparent
        Me.radJidoHikiKozaFl_KozaCd.Location = New System.Drawing.Point(9, 1)
        Me.radJidoHikiKozaFl_KozaCd.Name = "radJidoHikiKozaFl_KozaCd"
        Me.radJidoHikiKozaFl_KozaCd.Size = New System.Drawing.Size(123, 17)
        Me.radJidoHikiKozaFl_KozaCd.TabIndex = 0
        Me.radJidoHikiKozaFl_KozaCd.TabStop = True
        Me.radJidoHikiKozaFl_KozaCd.Text = "取引口座を使用"
        Me.radJidoHikiKozaFl_KozaCd.UseVisualStyleBackColor = False
        '
        'radJidoHikiKozaFl_Toksk
        '
        Me.radJidoHikiKozaFl_Toksk.AutoSize = True
        Me.radJidoHikiKozaFl_Toksk.BackColor = System.Drawing.Color.Transparent
        Me.radJidoHikiKozaFl_Toksk.Location = New System.Drawing.Point(144, 1)
        Me.radJidoHikiKozaFl_Toksk.Name = "radJidoHikiKozaFl_Toksk"
        Me.radJidoHikiKozaFl_Toksk.Size = New System.Drawing.Size(109, 17)
        Me.radJidoHikiKozaFl_Toksk.TabIndex = 1
        Me.radJidoHikiKozaFl_Toksk.TabStop = True
        Me.radJidoHikiKozaFl_Toksk.Text = "得意先で設定"
        Me.radJidoHikiKozaFl_Toksk.UseVisualStyleBackColor = False
        '
        'pnlJidoKozaSyu
        '
        Me.pnlJidoKozaSyu.Controls.Add(Me.radJidoKozaSyu_Toza)
        Me.pnlJidoKozaSyu.Controls.Add(Me.radJidoKozaSyu_Futu)
        Me.pnlJidoKozaSyu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlJidoKozaSyu.Location = New System.Drawing.Point(104, 123)
        Me.pnlJidoKozaSyu.Name = "pnlJidoKozaSyu"
        Me.pnlJidoKozaSyu.Size = New System.Drawing.Size(141, 19)
        Me.pnlJidoKozaSyu.TabIndex = 150
        '
        'radJidoKozaSyu_Toza
        '
        Me.radJidoKozaSyu_Toza.AutoSize = True
        Me.radJidoKozaSyu_Toza.BackColor = System.Drawing.Color.Transparent
        Me.radJidoKozaSyu_Toza.Location = New System.Drawing.Point(9, 1)
        Me.radJidoKozaSyu_Toza.Name = "radJidoKozaSyu_Toza"
        Me.radJidoKozaSyu_Toza.Size = New System.Drawing.Size(53, 17)
        Me.radJidoKozaSyu_Toza.TabIndex = 0
        Me.radJidoKozaSyu_Toza.TabStop = True
        Me.radJidoKozaSyu_Toza.Text = "当座"
        Me.radJidoKozaSyu_Toza.UseVisualStyleBackColor = False
        '
        'radJidoKozaSyu_Futu
        '
        Me.radJidoKozaSyu_Futu.AutoSize = True
        Me.radJidoKozaSyu_Futu.BackColor = System.Drawing.Color.Transparent
        Me.radJidoKozaSyu_Futu.Location = New System.Drawing.Point(68, 1)
        Me.radJidoKozaSyu_Futu.Name = "radJidoKozaSyu_Futu"
        Me.radJidoKozaSyu_Futu.Size = New System.Drawing.Size(53, 17)
        Me.radJidoKozaSyu_Futu.TabIndex = 1
        Me.radJidoKozaSyu_Futu.TabStop = True
        Me.radJidoKozaSyu_Futu.Text = "普通"
        Me.radJidoKozaSyu_Futu.UseVisualStyleBackColor = False
        '
        'Label85
        '
        Me.Label85.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label85.ForeColor = System.Drawing.Color.Blue
        Me.Label85.Location = New System.Drawing.Point(9, 77)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(95, 19)
        Me.Label85.TabIndex = 154
        Me.Label85.Text = "銀行ｺｰﾄﾞ"
        Me.Label85.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label86
        '
        Me.Label86.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label86.ForeColor = System.Drawing.Color.Blue
        Me.Label86.Location = New System.Drawing.Point(403, 76)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(95, 19)
        Me.Label86.TabIndex = 155
        Me.Label86.Text = "銀行名"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label87
        '
        Me.Label87.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label87.ForeColor = System.Drawing.Color.Blue
        Me.Label87.Location = New System.Drawing.Point(9, 100)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(95, 19)
        Me.Label87.TabIndex = 156
        Me.Label87.Text = "支店ｺｰﾄﾞ"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label88
        '
        Me.Label88.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label88.ForeColor = System.Drawing.Color.Blue
        Me.Label88.Location = New System.Drawing.Point(403, 99)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(95, 19)
        Me.Label88.TabIndex = 157
        Me.Label88.Text = "支店名"
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label76
        '
        Me.Label76.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label76.ForeColor = System.Drawing.Color.Blue
        Me.Label76.Location = New System.Drawing.Point(10, 54)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(95, 19)
        Me.Label76.TabIndex = 158
        Me.Label76.Text = "引落口座"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label89
        '
        Me.Label89.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label89.ForeColor = System.Drawing.Color.Blue
        Me.Label89.Location = New System.Drawing.Point(9, 123)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(95, 19)
        Me.Label89.TabIndex = 158
        Me.Label89.Text = "口座種別"
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label90
        '
        Me.Label90.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label90.ForeColor = System.Drawing.Color.Blue
        Me.Label90.Location = New System.Drawing.Point(9, 147)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(95, 19)
        Me.Label90.TabIndex = 159
        Me.Label90.Text = "口座名義"
        Me.Label90.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label91
        '
        Me.Label91.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label91.ForeColor = System.Drawing.Color.Blue
        Me.Label91.Location = New System.Drawing.Point(403, 122)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(95, 19)
        Me.Label91.TabIndex = 160
        Me.Label91.Text = "口座番号"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtJidoMeigi
        '
        Me.txtJidoMeigi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJidoMeigi.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJidoMeigi.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
        Me.txtJidoMeigi.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJidoMeigi.DropDown.AllowDrop = False
        Me.txtJidoMeigi.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJidoMeigi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJidoMeigi.Format = "A9@N"
        Me.txtJidoMeigi.HighlightText = True
        Me.txtJidoMeigi.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtJidoMeigi.Location = New System.Drawing.Point(104, 147)
        Me.txtJidoMeigi.MaxLength = 30
        Me.txtJidoMeigi.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtJidoMeigi.Name = "txtJidoMeigi"
        Me.txtJidoMeigi.Size = New System.Drawing.Size(235, 19)
        Me.txtJidoMeigi.TabIndex = 152
        Me.txtJidoMeigi.Text = "ｱｲｳｴｵｶｷｸｹｺｻｼｽｾｿﾀﾁﾂﾃﾄﾅﾆﾇﾈﾉﾊﾋﾌﾍﾎ"
        '
        'txtJidoKozaNo
        '
        Me.txtJidoKozaNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJidoKozaNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJidoKozaNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJidoKozaNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJidoKozaNo.DropDown.AllowDrop = False
        Me.txtJidoKozaNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJidoKozaNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJidoKozaNo.Format = "9#"
        Me.txtJidoKozaNo.HighlightText = True
        Me.txtJidoKozaNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJidoKozaNo.Location = New System.Drawing.Point(499, 122)
        Me.txtJidoKozaNo.MaxLength = 7
        Me.txtJidoKozaNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtJidoKozaNo.Name = "txtJidoKozaNo"
        Me.txtJidoKozaNo.Size = New System.Drawing.Size(67, 19)
        Me.txtJidoKozaNo.TabIndex = 151
        Me.txtJidoKozaNo.Text = "1234567"
        '
        'txtJidoSitenNm
        '
        Me.txtJidoSitenNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJidoSitenNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJidoSitenNm.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
        Me.txtJidoSitenNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJidoSitenNm.DropDown.AllowDrop = False
        Me.txtJidoSitenNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJidoSitenNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJidoSitenNm.Format = "A9@N"
        Me.txtJidoSitenNm.HighlightText = True
        Me.txtJidoSitenNm.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtJidoSitenNm.Location = New System.Drawing.Point(499, 99)
        Me.txtJidoSitenNm.MaxLength = 15
        Me.txtJidoSitenNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtJidoSitenNm.Name = "txtJidoSitenNm"
        Me.txtJidoSitenNm.Size = New System.Drawing.Size(116, 19)
        Me.txtJidoSitenNm.TabIndex = 149
        Me.txtJidoSitenNm.Text = "ｱｲｳｴｵｶｷｸｹｺｻｼｽｾｿ"
        '
        'txtJidoSitenCd
        '
        Me.txtJidoSitenCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJidoSitenCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJidoSitenCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJidoSitenCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJidoSitenCd.DropDown.AllowDrop = False
        Me.txtJidoSitenCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJidoSitenCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJidoSitenCd.Format = "9#"
        Me.txtJidoSitenCd.HighlightText = True
        Me.txtJidoSitenCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJidoSitenCd.Location = New System.Drawing.Point(104, 100)
        Me.txtJidoSitenCd.MaxLength = 3
        Me.txtJidoSitenCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtJidoSitenCd.Name = "txtJidoSitenCd"
        Me.txtJidoSitenCd.Size = New System.Drawing.Size(55, 19)
        Me.txtJidoSitenCd.TabIndex = 148
        Me.txtJidoSitenCd.Text = "123"
        '
        'txtJidoBankNm
        '
        Me.txtJidoBankNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJidoBankNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJidoBankNm.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
        Me.txtJidoBankNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJidoBankNm.DropDown.AllowDrop = False
        Me.txtJidoBankNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJidoBankNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJidoBankNm.Format = "A9@N"
        Me.txtJidoBankNm.HighlightText = True
        Me.txtJidoBankNm.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtJidoBankNm.Location = New System.Drawing.Point(499, 76)
        Me.txtJidoBankNm.MaxLength = 15
        Me.txtJidoBankNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtJidoBankNm.Name = "txtJidoBankNm"
        Me.txtJidoBankNm.Size = New System.Drawing.Size(116, 19)
        Me.txtJidoBankNm.TabIndex = 147
        Me.txtJidoBankNm.Text = "ｱｲｳｴｵｶｷｸｹｺｱｲｳｴｵ"
        '
        'txtJidoBankCd
        '
        Me.txtJidoBankCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJidoBankCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJidoBankCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJidoBankCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJidoBankCd.DropDown.AllowDrop = False
        Me.txtJidoBankCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJidoBankCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJidoBankCd.Format = "9#"
        Me.txtJidoBankCd.HighlightText = True
        Me.txtJidoBankCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJidoBankCd.Location = New System.Drawing.Point(104, 77)
        Me.txtJidoBankCd.MaxLength = 4
        Me.txtJidoBankCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtJidoBankCd.Name = "txtJidoBankCd"
        Me.txtJidoBankCd.Size = New System.Drawing.Size(55, 19)
        Me.txtJidoBankCd.TabIndex = 146
        Me.txtJidoBankCd.Text = "1234"
        '
        'Label81
        '
        Me.Label81.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label81.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label81.ForeColor = System.Drawing.Color.Blue
        Me.Label81.Location = New System.Drawing.Point(9, 5)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(95, 19)
        Me.Label81.TabIndex = 153
        Me.Label81.Text = "FB振替依頼"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.txtIraininNm)
        Me.Panel9.Controls.Add(Me.Label34)
        Me.Panel9.Controls.Add(Me.cboTesuuryoFl)
        Me.Panel9.Controls.Add(Me.Label71)
        Me.Panel9.Controls.Add(Me.Label73)
        Me.Panel9.Controls.Add(Me.Label66)
        Me.Panel9.Controls.Add(Me.Label80)
        Me.Panel9.Controls.Add(Me.cboSekPrnFl)
        Me.Panel9.Controls.Add(Me.txtSousaiSirskCd)
        Me.Panel9.Controls.Add(Me.lblSousaiSirskRm)
        Me.Panel9.Controls.Add(Me.Label79)
        Me.Panel9.Controls.Add(Me.txtTegataSite)
        Me.Panel9.Controls.Add(Me.BankAccountCodeBox)
        Me.Panel9.Controls.Add(Me.Label40)
        Me.Panel9.Controls.Add(Me.lblTitle_IraininNm)
        Me.Panel9.Controls.Add(Me.Label33)
        Me.Panel9.Controls.Add(Me.Label39)
        Me.Panel9.Controls.Add(Me.Label38)
        Me.Panel9.Controls.Add(Me.Label21)
        Me.Panel9.Controls.Add(Me.cboTaxProcFl)
        Me.Panel9.Controls.Add(Me.cboKngHsuFl)
        Me.Panel9.Controls.Add(Me.cboGenkakeFl)
        Me.Panel9.Controls.Add(Me.cboTaxHsuFl)
        Me.Panel9.Controls.Add(Me.Label12)
        Me.Panel9.Controls.Add(Me.cboTokskSyubetu)
        Me.Panel9.Controls.Add(Me.lblKozaNm)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 567)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(788, 153)
        Me.Panel9.TabIndex = 3
        '
        'txtIraininNm
        '
        Me.txtIraininNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtIraininNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtIraininNm.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
        Me.txtIraininNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtIraininNm.DropDown.AllowDrop = False
        Me.txtIraininNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtIraininNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtIraininNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtIraininNm.Format = "A9@N"
        Me.txtIraininNm.HighlightText = True
        Me.txtIraininNm.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtIraininNm.Location = New System.Drawing.Point(104, 116)
        Me.txtIraininNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtIraininNm.Name = "txtIraininNm"
        Me.txtIraininNm.Size = New System.Drawing.Size(394, 19)
        Me.txtIraininNm.TabIndex = 10
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(9, 6)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(95, 19)
        Me.Label34.TabIndex = 162
        Me.Label34.Text = "税処理区分"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboTesuuryoFl
        '
        Me.cboTesuuryoFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTesuuryoFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTesuuryoFl.DropDown.AllowResize = False
        Me.cboTesuuryoFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTesuuryoFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboTesuuryoFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTesuuryoFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTesuuryoFl.ListHeaderPane.Visible = False
        Me.cboTesuuryoFl.Location = New System.Drawing.Point(104, 72)
        Me.cboTesuuryoFl.Name = "cboTesuuryoFl"
        Me.cboTesuuryoFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTesuuryoFl.Size = New System.Drawing.Size(135, 19)
        Me.cboTesuuryoFl.TabIndex = 6
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label71.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label71.ForeColor = System.Drawing.Color.Blue
        Me.Label71.Location = New System.Drawing.Point(9, 72)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(95, 19)
        Me.Label71.TabIndex = 177
        Me.Label71.Text = "手数料負担"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label73
        '
        Me.Label73.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label73.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.Blue
        Me.Label73.Location = New System.Drawing.Point(403, 72)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(95, 19)
        Me.Label73.TabIndex = 176
        Me.Label73.Text = "手形サイト"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label66.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label66.ForeColor = System.Drawing.Color.Blue
        Me.Label66.Location = New System.Drawing.Point(9, 50)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(95, 19)
        Me.Label66.TabIndex = 172
        Me.Label66.Text = "請求書種類"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label80
        '
        Me.Label80.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label80.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label80.ForeColor = System.Drawing.Color.Blue
        Me.Label80.Location = New System.Drawing.Point(403, 94)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(95, 19)
        Me.Label80.TabIndex = 209
        Me.Label80.Text = "相殺仕入先"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSekPrnFl
        '
        Me.cboSekPrnFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboSekPrnFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSekPrnFl.DropDown.AllowResize = False
        Me.cboSekPrnFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSekPrnFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboSekPrnFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboSekPrnFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboSekPrnFl.ListHeaderPane.Visible = False
        Me.cboSekPrnFl.Location = New System.Drawing.Point(104, 50)
        Me.cboSekPrnFl.Name = "cboSekPrnFl"
        Me.cboSekPrnFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSekPrnFl.Size = New System.Drawing.Size(135, 19)
        Me.cboSekPrnFl.TabIndex = 4
        '
        'txtSousaiSirskCd
        '
        Me.txtSousaiSirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSousaiSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSousaiSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSousaiSirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSousaiSirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSousaiSirskCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSousaiSirskCd.Format = "Aa9#"
        Me.txtSousaiSirskCd.HighlightText = True
        Me.txtSousaiSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSousaiSirskCd.Location = New System.Drawing.Point(499, 94)
        Me.txtSousaiSirskCd.MaxLength = 14
        Me.txtSousaiSirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSousaiSirskCd.Name = "txtSousaiSirskCd"
        Me.txtSousaiSirskCd.orgInvalidCdClear = True
        Me.txtSousaiSirskCd.orgLabelNm1 = Nothing
        Me.txtSousaiSirskCd.orgLabelNm2 = Nothing
        Me.txtSousaiSirskCd.orgLabelRm = Me.lblSousaiSirskRm
        Me.txtSousaiSirskCd.orgNeedKeyDownSansyo = True
        Me.txtSousaiSirskCd.orgNeedValidCheck = True
        Me.txtSousaiSirskCd.orgNeedZaikoYou = False
        Me.txtSousaiSirskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSousaiSirskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtSousaiSirskCd.Size = New System.Drawing.Size(135, 19)
        Me.txtSousaiSirskCd.TabIndex = 9
        Me.txtSousaiSirskCd.Text = "12345678901234"
        '
        'lblSousaiSirskRm
        '
        Me.lblSousaiSirskRm.AutoSize = True
        Me.lblSousaiSirskRm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSousaiSirskRm.Location = New System.Drawing.Point(641, 97)
        Me.lblSousaiSirskRm.Name = "lblSousaiSirskRm"
        Me.lblSousaiSirskRm.Size = New System.Drawing.Size(105, 13)
        Me.lblSousaiSirskRm.TabIndex = 208
        Me.lblSousaiSirskRm.Text = "相殺仕入先略名"
        Me.lblSousaiSirskRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(568, 75)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(21, 13)
        Me.Label79.TabIndex = 205
        Me.Label79.Text = "日"
        '
        'txtTegataSite
        '
        Me.txtTegataSite.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTegataSite.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        NumberIntegerPartDisplayField1.GroupSizes = New Integer() {0}
        Me.txtTegataSite.DisplayFields.AddRange(New GrapeCity.Win.Editors.Fields.NumberDisplayField() {NumberSignDisplayField1, NumberIntegerPartDisplayField1})
        Me.txtTegataSite.DropDown.AllowDrop = False
        Me.txtTegataSite.Fields.DecimalPart.MaxDigits = 0
        Me.txtTegataSite.Fields.IntegerPart.GroupSizes = New Integer() {0}
        Me.txtTegataSite.Fields.IntegerPart.MaxDigits = 9
        Me.txtTegataSite.Fields.IntegerPart.MinDigits = 1
        Me.txtTegataSite.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTegataSite.HighlightText = True
        Me.txtTegataSite.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTegataSite.Location = New System.Drawing.Point(499, 72)
        Me.txtTegataSite.Name = "txtTegataSite"
        Me.txtTegataSite.orgDisableArrowKeys = False
        Me.txtTegataSite.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
        Me.txtTegataSite.orgMaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtTegataSite.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTegataSite.Size = New System.Drawing.Size(63, 19)
        Me.txtTegataSite.Spin.AllowSpin = False
        Me.txtTegataSite.Spin.SpinOnKeys = False
        Me.txtTegataSite.Spin.SpinOnWheel = False
        Me.txtTegataSite.Spin.Wrap = False
        Me.txtTegataSite.TabIndex = 7
        Me.txtTegataSite.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'BankAccountCodeBox
        '
        Me.BankAccountCodeBox.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.BankAccountCodeBox.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.BankAccountCodeBox.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.BankAccountCodeBox.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.BankAccountCodeBox.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.BankAccountCodeBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BankAccountCodeBox.Format = "Aa9"
        Me.BankAccountCodeBox.HighlightText = True
        Me.BankAccountCodeBox.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.BankAccountCodeBox.Location = New System.Drawing.Point(104, 94)
        Me.BankAccountCodeBox.MaxLength = 7
        Me.BankAccountCodeBox.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.BankAccountCodeBox.Name = "txtKozaCd"
        Me.BankAccountCodeBox.orgInvalidCdClear = True
        Me.BankAccountCodeBox.orgLabelNm1 = Me.lblKozaNm
        Me.BankAccountCodeBox.orgLabelNm2 = Nothing
        Me.BankAccountCodeBox.orgLabelRm = Nothing
        Me.BankAccountCodeBox.orgNeedKeyDownSansyo = True
        Me.BankAccountCodeBox.orgNeedValidCheck = True
        Me.BankAccountCodeBox.orgNeedZaikoYou = False
        Me.BankAccountCodeBox.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.BankAccountCodeBox.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Koza
        Me.BankAccountCodeBox.Size = New System.Drawing.Size(80, 19)
        Me.BankAccountCodeBox.TabIndex = 8
        Me.BankAccountCodeBox.Text = "1234567"
        '
        'lblKozaNm
        '
        Me.lblKozaNm.AutoSize = True
        Me.lblKozaNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKozaNm.Location = New System.Drawing.Point(187, 97)
        Me.lblKozaNm.Name = "lblKozaNm"
        Me.lblKozaNm.Size = New System.Drawing.Size(217, 13)
        Me.lblKozaNm.TabIndex = 194
        Me.lblKozaNm.Text = "口座名４５６７８９０１２３４５"
        Me.lblKozaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label40.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(403, 6)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(95, 19)
        Me.Label40.TabIndex = 167
        Me.Label40.Text = "金額端数区分"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle_IraininNm
        '
        Me.lblTitle_IraininNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_IraininNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_IraininNm.ForeColor = System.Drawing.Color.Blue
        Me.lblTitle_IraininNm.Location = New System.Drawing.Point(9, 116)
        Me.lblTitle_IraininNm.Name = "lblTitle_IraininNm"
        Me.lblTitle_IraininNm.Size = New System.Drawing.Size(95, 19)
        Me.lblTitle_IraininNm.TabIndex = 193
        Me.lblTitle_IraininNm.Text = "振込依頼人名"
        Me.lblTitle_IraininNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label33.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Blue
        Me.Label33.Location = New System.Drawing.Point(9, 94)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(95, 19)
        Me.Label33.TabIndex = 193
        Me.Label33.Text = "取引口座"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(9, 28)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(95, 19)
        Me.Label39.TabIndex = 168
        Me.Label39.Text = "税端数区分"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label38.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(403, 28)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(95, 19)
        Me.Label38.TabIndex = 169
        Me.Label38.Text = "現掛区分"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Location = New System.Drawing.Point(0, 142)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(745, 2)
        Me.Label21.TabIndex = 188
        '
        'cboTaxProcFl
        '
        Me.cboTaxProcFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTaxProcFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTaxProcFl.DropDown.AllowResize = False
        Me.cboTaxProcFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxProcFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboTaxProcFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTaxProcFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTaxProcFl.ListHeaderPane.Visible = False
        Me.cboTaxProcFl.Location = New System.Drawing.Point(104, 6)
        Me.cboTaxProcFl.Name = "cboTaxProcFl"
        Me.cboTaxProcFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTaxProcFl.Size = New System.Drawing.Size(135, 19)
        Me.cboTaxProcFl.TabIndex = 0
        '
        'cboKngHsuFl
        '
        Me.cboKngHsuFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKngHsuFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKngHsuFl.DropDown.AllowResize = False
        Me.cboKngHsuFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKngHsuFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKngHsuFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboKngHsuFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboKngHsuFl.ListHeaderPane.Visible = False
        Me.cboKngHsuFl.Location = New System.Drawing.Point(499, 6)
        Me.cboKngHsuFl.Name = "cboKngHsuFl"
        Me.cboKngHsuFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKngHsuFl.Size = New System.Drawing.Size(128, 19)
        Me.cboKngHsuFl.TabIndex = 1
        '
        'cboGenkakeFl
        '
        Me.cboGenkakeFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboGenkakeFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboGenkakeFl.DropDown.AllowResize = False
        Me.cboGenkakeFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGenkakeFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboGenkakeFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboGenkakeFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboGenkakeFl.ListHeaderPane.Visible = False
        Me.cboGenkakeFl.Location = New System.Drawing.Point(499, 28)
        Me.cboGenkakeFl.Name = "cboGenkakeFl"
        Me.cboGenkakeFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboGenkakeFl.Size = New System.Drawing.Size(128, 19)
        Me.cboGenkakeFl.TabIndex = 3
        '
        'cboTaxHsuFl
        '
        Me.cboTaxHsuFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTaxHsuFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTaxHsuFl.DropDown.AllowResize = False
        Me.cboTaxHsuFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxHsuFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboTaxHsuFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTaxHsuFl.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTaxHsuFl.ListHeaderPane.Visible = False
        Me.cboTaxHsuFl.Location = New System.Drawing.Point(104, 28)
        Me.cboTaxHsuFl.Name = "cboTaxHsuFl"
        Me.cboTaxHsuFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTaxHsuFl.Size = New System.Drawing.Size(135, 19)
        Me.cboTaxHsuFl.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Blue
        Me.Label12.Location = New System.Drawing.Point(403, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 19)
        Me.Label12.TabIndex = 87
        Me.Label12.Text = "得意先種別"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboTokskSyubetu
        '
        Me.cboTokskSyubetu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTokskSyubetu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTokskSyubetu.DropDown.AllowResize = False
        Me.cboTokskSyubetu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTokskSyubetu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboTokskSyubetu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTokskSyubetu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboTokskSyubetu.ListHeaderPane.Visible = False
        Me.cboTokskSyubetu.Location = New System.Drawing.Point(499, 50)
        Me.cboTokskSyubetu.Name = "cboTokskSyubetu"
        Me.cboTokskSyubetu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTokskSyubetu.Size = New System.Drawing.Size(128, 19)
        Me.cboTokskSyubetu.TabIndex = 5
        '
        'pnlKobetu_Kaikei
        '
        Me.pnlKobetu_Kaikei.Controls.Add(Me.Label64)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.lblYayoiHjo)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.txtBugyoTorisk)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.lblDaijinHjo)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.lblBugyoTorisk)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.MinistryAuxText)
        Me.pnlKobetu_Kaikei.Controls.Add(Me.YayoiAuxText)
        Me.pnlKobetu_Kaikei.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu_Kaikei.Location = New System.Drawing.Point(0, 518)
        Me.pnlKobetu_Kaikei.Name = "pnlKobetu_Kaikei"
        Me.pnlKobetu_Kaikei.Size = New System.Drawing.Size(788, 49)
        Me.pnlKobetu_Kaikei.TabIndex = 2
        '
        'Label64
        '
        Me.Label64.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label64.Location = New System.Drawing.Point(0, 38)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(745, 2)
        Me.Label64.TabIndex = 233
        '
        'lblYayoiHjo
        '
        Me.lblYayoiHjo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblYayoiHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblYayoiHjo.ForeColor = System.Drawing.Color.Blue
        Me.lblYayoiHjo.Location = New System.Drawing.Point(9, 11)
        Me.lblYayoiHjo.Name = "lblYayoiHjo"
        Me.lblYayoiHjo.Size = New System.Drawing.Size(95, 19)
        Me.lblYayoiHjo.TabIndex = 182
        Me.lblYayoiHjo.Text = "弥生補助"
        Me.lblYayoiHjo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBugyoTorisk
        '
        Me.txtBugyoTorisk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBugyoTorisk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBugyoTorisk.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBugyoTorisk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtBugyoTorisk.DropDown.AllowDrop = False
        Me.txtBugyoTorisk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBugyoTorisk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtBugyoTorisk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBugyoTorisk.HighlightText = True
        Me.txtBugyoTorisk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBugyoTorisk.Location = New System.Drawing.Point(499, 11)
        Me.txtBugyoTorisk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtBugyoTorisk.Name = "txtBugyoTorisk"
        Me.txtBugyoTorisk.Size = New System.Drawing.Size(117, 19)
        Me.txtBugyoTorisk.TabIndex = 73
        Me.txtBugyoTorisk.Text = "1234567890123"
        '
        'lblDaijinHjo
        '
        Me.lblDaijinHjo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDaijinHjo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDaijinHjo.ForeColor = System.Drawing.Color.Blue
        Me.lblDaijinHjo.Location = New System.Drawing.Point(403, 15)
        Me.lblDaijinHjo.Name = "lblDaijinHjo"
    End Sub

End Class
