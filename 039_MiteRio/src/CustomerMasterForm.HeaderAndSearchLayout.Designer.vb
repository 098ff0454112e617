Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' デザイナ サポートに必要なメソッドです。このメソッドの内容を
    ''' コード エディタを使用して変更しないでください。
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        '
        'txtBikou
        '
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(703, 19)
        Me.txtBikou.TabIndex = 18
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtTukaCd
        '
        Me.txtTukaCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTukaCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtTukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTukaCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTukaCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTukaCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTukaCd.Format = "Aa9#"
        Me.txtTukaCd.HighlightText = True
        Me.txtTukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTukaCd.Location = New System.Drawing.Point(499, 74)
        Me.txtTukaCd.MaxLength = 3
        Me.txtTukaCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTukaCd.Name = "txtTukaCd"
        Me.txtTukaCd.orgInvalidCdClear = True
        Me.txtTukaCd.orgLabelNm1 = Nothing
        Me.txtTukaCd.orgLabelNm2 = Nothing
        Me.txtTukaCd.orgLabelRm = Nothing
        Me.txtTukaCd.orgNeedKeyDownSansyo = True
        Me.txtTukaCd.orgNeedValidCheck = True
        Me.txtTukaCd.orgNeedZaikoYou = False
        Me.txtTukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tuka
        Me.txtTukaCd.Size = New System.Drawing.Size(76, 19)
        Me.txtTukaCd.TabIndex = 8
        Me.txtTukaCd.Text = "123"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label43.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(9, 32)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(95, 19)
        Me.Label43.TabIndex = 81
        Me.Label43.Text = "略名"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(403, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 19)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "カナ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label42.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.Black
        Me.Label42.Location = New System.Drawing.Point(704, 11)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(40, 19)
        Me.Label42.TabIndex = 82
        Me.Label42.Text = "敬称"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(9, 95)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 19)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "郵便番号"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(9, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 19)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "住所"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGaikoku_Title
        '
        Me.lblGaikoku_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGaikoku_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGaikoku_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGaikoku_Title.Location = New System.Drawing.Point(9, 74)
        Me.lblGaikoku_Title.Name = "lblGaikoku_Title"
        Me.lblGaikoku_Title.Size = New System.Drawing.Size(95, 19)
        Me.lblGaikoku_Title.TabIndex = 84
        Me.lblGaikoku_Title.Text = "国内/海外"
        Me.lblGaikoku_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTukaCd_Title
        '
        Me.lblTukaCd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTukaCd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTukaCd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTukaCd_Title.Location = New System.Drawing.Point(403, 74)
        Me.lblTukaCd_Title.Name = "lblTukaCd_Title"
        Me.lblTukaCd_Title.Size = New System.Drawing.Size(95, 19)
        Me.lblTukaCd_Title.TabIndex = 84
        Me.lblTukaCd_Title.Text = "通貨"
        Me.lblTukaCd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(9, 157)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 19)
        Me.Label7.TabIndex = 85
        Me.Label7.Text = "電話番号"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(403, 157)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 19)
        Me.Label9.TabIndex = 86
        Me.Label9.Text = "FAX"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(9, 178)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(95, 19)
        Me.Label10.TabIndex = 87
        Me.Label10.Text = "メール"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboJigyou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(499, 53)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(135, 19)
        Me.cboJigyou.TabIndex = 6
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label22.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(9, 199)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(95, 19)
        Me.Label22.TabIndex = 87
        Me.Label22.Text = "URL"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(9, 221)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(95, 19)
        Me.Label23.TabIndex = 87
        Me.Label23.Text = "備考"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(9, 288)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(95, 19)
        Me.Label27.TabIndex = 87
        Me.Label27.Text = "使用区分"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKeisyoNm
        '
        Me.txtKeisyoNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKeisyoNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtKeisyoNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeisyoNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKeisyoNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKeisyoNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKeisyoNm.HighlightText = True
        Me.txtKeisyoNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKeisyoNm.Location = New System.Drawing.Point(640, 61)
        Me.txtKeisyoNm.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKeisyoNm.Name = "txtKeisyoNm"
        Me.txtKeisyoNm.Size = New System.Drawing.Size(158, 29)
        Me.txtKeisyoNm.TabIndex = 3
        Me.txtKeisyoNm.Text = "敬称　長さ検証用非表示"
        Me.txtKeisyoNm.Visible = False
        '
        'Label15
        '
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Location = New System.Drawing.Point(-1, 315)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(745, 2)
        Me.Label15.TabIndex = 188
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
        Me.Panel2.Size = New System.Drawing.Size(828, 36)
        Me.Panel2.TabIndex = 0
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMode.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMode.ForeColor = System.Drawing.Color.White
        Me.lblMode.Location = New System.Drawing.Point(11, 10)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(63, 17)
        Me.lblMode.TabIndex = 51
        Me.lblMode.Text = "新規"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(80, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "コード"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.Location = New System.Drawing.Point(290, 12)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(385, 13)
        Me.Label25.TabIndex = 52
        Me.Label25.Text = "登録済みの得意先コードを指定すると修正モードになります"
        '
        'txtCd
        '
        Me.txtCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtCd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCd.Format = "Aa9#"
        Me.txtCd.HighlightText = True
        Me.txtCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCd.Location = New System.Drawing.Point(130, 8)
        Me.txtCd.MaxLength = 14
        Me.txtCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtCd.Name = "txtCd"
        Me.txtCd.orgInvalidCdClear = True
        Me.txtCd.orgLabelNm1 = Nothing
        Me.txtCd.orgLabelNm2 = Nothing
        Me.txtCd.orgLabelRm = Me.lblTanRm
        Me.txtCd.orgNeedKeyDownSansyo = True
        Me.txtCd.orgNeedValidCheck = False
        Me.txtCd.orgNeedZaikoYou = False
        Me.txtCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtCd.Size = New System.Drawing.Size(129, 19)
        Me.txtCd.TabIndex = 0
        Me.txtCd.Text = "12345678901234"
        '
        'lblSetumei
        '
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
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
        Me.pnlItiranHead.Size = New System.Drawing.Size(894, 176)
        Me.pnlItiranHead.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblCurrentName)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 155)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(894, 22)
        Me.Panel3.TabIndex = 80
        '
        'lblCurrentName
        '
        Me.lblCurrentName.AutoSize = True
        Me.lblCurrentName.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCurrentName.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentName.Location = New System.Drawing.Point(6, 2)
        Me.lblCurrentName.Name = "lblCurrentName"
        Me.lblCurrentName.Size = New System.Drawing.Size(267, 16)
        Me.lblCurrentName.TabIndex = 73
        Me.lblCurrentName.Text = "1234567 得意先名１、得意先名２"
        Me.lblCurrentName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlItiranJoken
        '
        Me.pnlItiranJoken.Controls.Add(Me.btnJokenSyosai)
        Me.pnlItiranJoken.Controls.Add(Me.grpJokenSyosai)
        Me.pnlItiranJoken.Controls.Add(Me.radSearchCd)
        Me.pnlItiranJoken.Controls.Add(Me.radSearchKm)
        Me.pnlItiranJoken.Controls.Add(Me.cboItiranJigyou)
        Me.pnlItiranJoken.Controls.Add(Me.radSearchNm)
        Me.pnlItiranJoken.Controls.Add(Me.Label17)
        Me.pnlItiranJoken.Controls.Add(Me.btnHyoji)
        Me.pnlItiranJoken.Controls.Add(Me.txtJoken)
        Me.pnlItiranJoken.Controls.Add(Me.Label3)
        Me.pnlItiranJoken.Controls.Add(Me.Label19)
        Me.pnlItiranJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranJoken.Location = New System.Drawing.Point(0, 0)
        Me.pnlItiranJoken.Name = "pnlItiranJoken"
        Me.pnlItiranJoken.Size = New System.Drawing.Size(894, 155)
        Me.pnlItiranJoken.TabIndex = 81
        '
        'btnJokenSyosai
        '
        Me.btnJokenSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnJokenSyosai.ForeColor = System.Drawing.Color.White
        Me.btnJokenSyosai.Location = New System.Drawing.Point(9, 50)
        Me.btnJokenSyosai.Name = "btnJokenSyosai"
        Me.btnJokenSyosai.Size = New System.Drawing.Size(99, 23)
        Me.btnJokenSyosai.TabIndex = 6
        Me.btnJokenSyosai.Text = "詳細条件(&S)"
        Me.btnJokenSyosai.UseVisualStyleBackColor = False
        '
        'grpJokenSyosai
        '
        Me.grpJokenSyosai.Controls.Add(Me.txtFindAdr)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindSimebi)
        Me.grpJokenSyosai.Controls.Add(Me.Panel5)
        Me.grpJokenSyosai.Controls.Add(Me.Panel4)
        Me.grpJokenSyosai.Controls.Add(Me.Panel1)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindTokskBnrCd5)
        Me.grpJokenSyosai.Controls.Add(Me.Label72)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindSeqskCd)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindTikuCd)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindTokskBnrCd4)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindTokskBnrCd3)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindTokskBnrCd2)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindTokskBnrCd1)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr5)
        Me.grpJokenSyosai.Controls.Add(Me.Label26)
        Me.grpJokenSyosai.Controls.Add(Me.Label70)
        Me.grpJokenSyosai.Controls.Add(Me.Label69)
        Me.grpJokenSyosai.Controls.Add(Me.Label68)
        Me.grpJokenSyosai.Controls.Add(Me.Label67)
        Me.grpJokenSyosai.Controls.Add(Me.Label62)
        Me.grpJokenSyosai.Controls.Add(Me.Label63)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr4)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr3)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr2)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr1)
        Me.grpJokenSyosai.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpJokenSyosai.Location = New System.Drawing.Point(0, 56)
        Me.grpJokenSyosai.Name = "grpJokenSyosai"
        Me.grpJokenSyosai.Size = New System.Drawing.Size(894, 99)
        Me.grpJokenSyosai.TabIndex = 7
        Me.grpJokenSyosai.TabStop = False
        '
        'txtFindAdr
        '
        Me.txtFindAdr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFindAdr.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtFindAdr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindAdr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFindAdr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFindAdr.HighlightText = True
        Me.txtFindAdr.Location = New System.Drawing.Point(402, 69)
        Me.txtFindAdr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFindAdr.Name = "txtFindAdr"
        Me.GcShortcut1.SetShortcuts(Me.txtFindAdr, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtFindAdr}, New String() {"ShortcutClear"}))
        Me.txtFindAdr.Size = New System.Drawing.Size(146, 19)
        Me.txtFindAdr.TabIndex = 5
        '
        'txtFindSimebi
        '
        Me.txtFindSimebi.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFindSimebi.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtFindSimebi.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtFindSimebi.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindSimebi.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFindSimebi.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFindSimebi.Format = "9"
        Me.txtFindSimebi.HighlightText = True
        Me.txtFindSimebi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindSimebi.Location = New System.Drawing.Point(488, 49)
        Me.txtFindSimebi.MaxLength = 2
        Me.txtFindSimebi.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFindSimebi.Name = "txtFindSimebi"
        Me.GcShortcut1.SetShortcuts(Me.txtFindSimebi, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtFindSimebi}, New String() {"ShortcutClear"}))
        Me.txtFindSimebi.Size = New System.Drawing.Size(48, 19)
        Me.txtFindSimebi.TabIndex = 4
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.chkFindTaxProcNasi)
        Me.Panel5.Controls.Add(Me.chkFindTaxProcIkkatu)
        Me.Panel5.Controls.Add(Me.chkFindTaxProcUti)
        Me.Panel5.Controls.Add(Me.chkFindTaxProcSoto)
        Me.Panel5.Location = New System.Drawing.Point(98, 49)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(330, 19)
        Me.Panel5.TabIndex = 1
        '
        'chkFindTaxProcNasi
        '
        Me.chkFindTaxProcNasi.AutoSize = True
        Me.chkFindTaxProcNasi.Location = New System.Drawing.Point(216, 2)
        Me.chkFindTaxProcNasi.Name = "chkFindTaxProcNasi"
        Me.chkFindTaxProcNasi.Size = New System.Drawing.Size(96, 17)
        Me.chkFindTaxProcNasi.TabIndex = 3
        Me.chkFindTaxProcNasi.Text = "税計算なし"
        Me.chkFindTaxProcNasi.UseVisualStyleBackColor = True
        '
        'chkFindTaxProcIkkatu
        '
        Me.chkFindTaxProcIkkatu.AutoSize = True
        Me.chkFindTaxProcIkkatu.Location = New System.Drawing.Point(142, 2)
        Me.chkFindTaxProcIkkatu.Name = "chkFindTaxProcIkkatu"
        Me.chkFindTaxProcIkkatu.Size = New System.Drawing.Size(68, 17)
        Me.chkFindTaxProcIkkatu.TabIndex = 2
        Me.chkFindTaxProcIkkatu.Text = "請求時"
        Me.chkFindTaxProcIkkatu.UseVisualStyleBackColor = True
        '
        'chkFindTaxProcUti
        '
        Me.chkFindTaxProcUti.AutoSize = True
        Me.chkFindTaxProcUti.Location = New System.Drawing.Point(71, 2)
        Me.chkFindTaxProcUti.Name = "chkFindTaxProcUti"
        Me.chkFindTaxProcUti.Size = New System.Drawing.Size(68, 17)
        Me.chkFindTaxProcUti.TabIndex = 1
        Me.chkFindTaxProcUti.Text = "伝内税"
        Me.chkFindTaxProcUti.UseVisualStyleBackColor = True
        '
        'chkFindTaxProcSoto
        '
        Me.chkFindTaxProcSoto.AutoSize = True
        Me.chkFindTaxProcSoto.Location = New System.Drawing.Point(5, 2)
        Me.chkFindTaxProcSoto.Name = "chkFindTaxProcSoto"
        Me.chkFindTaxProcSoto.Size = New System.Drawing.Size(68, 17)
        Me.chkFindTaxProcSoto.TabIndex = 0
        Me.chkFindTaxProcSoto.Text = "伝外税"
        Me.chkFindTaxProcSoto.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkFindSimeTudo)
        Me.Panel4.Controls.Add(Me.chkFindSimeSyu)
        Me.Panel4.Controls.Add(Me.chkFindSimeTuki)
        Me.Panel4.Location = New System.Drawing.Point(98, 29)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(230, 19)
        Me.Panel4.TabIndex = 0
        '
        'chkFindSimeTudo
        '
        Me.chkFindSimeTudo.AutoSize = True
        Me.chkFindSimeTudo.Location = New System.Drawing.Point(142, 2)
        Me.chkFindSimeTudo.Name = "chkFindSimeTudo"
        Me.chkFindSimeTudo.Size = New System.Drawing.Size(82, 17)
        Me.chkFindSimeTudo.TabIndex = 2
        Me.chkFindSimeTudo.Text = "都度請求"
        Me.chkFindSimeTudo.UseVisualStyleBackColor = True
        '
        'chkFindSimeSyu
        '
        Me.chkFindSimeSyu.AutoSize = True
        Me.chkFindSimeSyu.Location = New System.Drawing.Point(71, 2)
        Me.chkFindSimeSyu.Name = "chkFindSimeSyu"
        Me.chkFindSimeSyu.Size = New System.Drawing.Size(54, 17)
        Me.chkFindSimeSyu.TabIndex = 1
        Me.chkFindSimeSyu.Text = "週締"
        Me.chkFindSimeSyu.UseVisualStyleBackColor = True
        '
        'chkFindSimeTuki
        '
        Me.chkFindSimeTuki.AutoSize = True
        Me.chkFindSimeTuki.Location = New System.Drawing.Point(5, 2)
        Me.chkFindSimeTuki.Name = "chkFindSimeTuki"
        Me.chkFindSimeTuki.Size = New System.Drawing.Size(54, 17)
        Me.chkFindSimeTuki.TabIndex = 0
        Me.chkFindSimeTuki.Text = "月締"
        Me.chkFindSimeTuki.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkFindGakikokuSoto)
        Me.Panel1.Controls.Add(Me.chkFindGakikokuUti)
        Me.Panel1.Location = New System.Drawing.Point(98, 69)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(167, 19)
        Me.Panel1.TabIndex = 2
        '
        'chkFindGakikokuSoto
        '
        Me.chkFindGakikokuSoto.AutoSize = True
        Me.chkFindGakikokuSoto.Location = New System.Drawing.Point(71, 2)
        Me.chkFindGakikokuSoto.Name = "chkFindGakikokuSoto"
        Me.chkFindGakikokuSoto.Size = New System.Drawing.Size(54, 17)
        Me.chkFindGakikokuSoto.TabIndex = 1
        Me.chkFindGakikokuSoto.Text = "海外"
        Me.chkFindGakikokuSoto.UseVisualStyleBackColor = True
        '
        'chkFindGakikokuUti
        '
        Me.chkFindGakikokuUti.AutoSize = True
        Me.chkFindGakikokuUti.Location = New System.Drawing.Point(5, 2)
        Me.chkFindGakikokuUti.Name = "chkFindGakikokuUti"
        Me.chkFindGakikokuUti.Size = New System.Drawing.Size(54, 17)
        Me.chkFindGakikokuUti.TabIndex = 0
        Me.chkFindGakikokuUti.Text = "国内"
        Me.chkFindGakikokuUti.UseVisualStyleBackColor = True
        '
        'txtFindTokskBnrCd5
        '
        Me.txtFindTokskBnrCd5.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFindTokskBnrCd5.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtFindTokskBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindTokskBnrCd5.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFindTokskBnrCd5.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFindTokskBnrCd5.Format = "Aa9#"
        Me.txtFindTokskBnrCd5.HighlightText = True
        Me.txtFindTokskBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindTokskBnrCd5.Location = New System.Drawing.Point(836, 49)
        Me.txtFindTokskBnrCd5.MaxLength = 4
        Me.txtFindTokskBnrCd5.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFindTokskBnrCd5.Name = "txtFindTokskBnrCd5"
        Me.txtFindTokskBnrCd5.orgInvalidCdClear = True
        Me.txtFindTokskBnrCd5.orgLabelNm1 = Nothing
        Me.txtFindTokskBnrCd5.orgLabelNm2 = Nothing
        Me.txtFindTokskBnrCd5.orgLabelRm = Nothing
        Me.txtFindTokskBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtFindTokskBnrCd5.orgNeedValidCheck = False
        Me.txtFindTokskBnrCd5.orgNeedZaikoYou = False
        Me.txtFindTokskBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindTokskBnrCd5.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr5
        Me.txtFindTokskBnrCd5.Size = New System.Drawing.Size(53, 19)
        Me.txtFindTokskBnrCd5.TabIndex = 10
        Me.txtFindTokskBnrCd5.Text = "1234"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(551, 72)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(49, 13)
        Me.Label72.TabIndex = 77
        Me.Label72.Text = "を含む"
        '
        'txtFindSeqskCd
        '
        Me.txtFindSeqskCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFindSeqskCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtFindSeqskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindSeqskCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFindSeqskCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFindSeqskCd.Format = "Aa9#"
        Me.txtFindSeqskCd.HighlightText = True
        Me.txtFindSeqskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindSeqskCd.Location = New System.Drawing.Point(402, 29)
        Me.txtFindSeqskCd.MaxLength = 14
        Me.txtFindSeqskCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFindSeqskCd.Name = "txtFindSeqskCd"
        Me.txtFindSeqskCd.orgInvalidCdClear = True
        Me.txtFindSeqskCd.orgLabelNm1 = Nothing
        Me.txtFindSeqskCd.orgLabelNm2 = Nothing
        Me.txtFindSeqskCd.orgLabelRm = Nothing
        Me.txtFindSeqskCd.orgNeedKeyDownSansyo = True
        Me.txtFindSeqskCd.orgNeedValidCheck = False
        Me.txtFindSeqskCd.orgNeedZaikoYou = False
        Me.txtFindSeqskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindSeqskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
        Me.txtFindSeqskCd.Size = New System.Drawing.Size(134, 19)
        Me.txtFindSeqskCd.TabIndex = 3
        Me.txtFindSeqskCd.Text = "12345678901234"
        '
        'txtFindTikuCd
        '
        Me.txtFindTikuCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFindTikuCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtFindTikuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindTikuCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFindTikuCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFindTikuCd.Format = "Aa9#"
        Me.txtFindTikuCd.HighlightText = True
        Me.txtFindTikuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindTikuCd.Location = New System.Drawing.Point(836, 69)
        Me.txtFindTikuCd.MaxLength = 4
        Me.txtFindTikuCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFindTikuCd.Name = "txtFindTikuCd"
        Me.txtFindTikuCd.orgInvalidCdClear = True
        Me.txtFindTikuCd.orgLabelNm1 = Nothing
        Me.txtFindTikuCd.orgLabelNm2 = Nothing
        Me.txtFindTikuCd.orgLabelRm = Nothing
        Me.txtFindTikuCd.orgNeedKeyDownSansyo = True
        Me.txtFindTikuCd.orgNeedValidCheck = False
        Me.txtFindTikuCd.orgNeedZaikoYou = False
        Me.txtFindTikuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindTikuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tiku
        Me.txtFindTikuCd.Size = New System.Drawing.Size(53, 19)
        Me.txtFindTikuCd.TabIndex = 11
        Me.txtFindTikuCd.Text = "1234"
        '
        'txtFindTokskBnrCd4
        '
        Me.txtFindTokskBnrCd4.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFindTokskBnrCd4.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtFindTokskBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindTokskBnrCd4.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFindTokskBnrCd4.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFindTokskBnrCd4.Format = "Aa9#"
        Me.txtFindTokskBnrCd4.HighlightText = True
        Me.txtFindTokskBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindTokskBnrCd4.Location = New System.Drawing.Point(836, 29)
        Me.txtFindTokskBnrCd4.MaxLength = 4
        Me.txtFindTokskBnrCd4.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFindTokskBnrCd4.Name = "txtFindTokskBnrCd4"
        Me.txtFindTokskBnrCd4.orgInvalidCdClear = True
        Me.txtFindTokskBnrCd4.orgLabelNm1 = Nothing
        Me.txtFindTokskBnrCd4.orgLabelNm2 = Nothing
        Me.txtFindTokskBnrCd4.orgLabelRm = Nothing
        Me.txtFindTokskBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtFindTokskBnrCd4.orgNeedValidCheck = False
        Me.txtFindTokskBnrCd4.orgNeedZaikoYou = False
        Me.txtFindTokskBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindTokskBnrCd4.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr4
        Me.txtFindTokskBnrCd4.Size = New System.Drawing.Size(53, 19)
        Me.txtFindTokskBnrCd4.TabIndex = 9
        Me.txtFindTokskBnrCd4.Text = "1234"
        '
        'txtFindTokskBnrCd3
        '
        Me.txtFindTokskBnrCd3.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFindTokskBnrCd3.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtFindTokskBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindTokskBnrCd3.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFindTokskBnrCd3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFindTokskBnrCd3.Format = "Aa9#"
        Me.txtFindTokskBnrCd3.HighlightText = True
        Me.txtFindTokskBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindTokskBnrCd3.Location = New System.Drawing.Point(690, 69)
        Me.txtFindTokskBnrCd3.MaxLength = 4
        Me.txtFindTokskBnrCd3.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFindTokskBnrCd3.Name = "txtFindTokskBnrCd3"
        Me.txtFindTokskBnrCd3.orgInvalidCdClear = True
        Me.txtFindTokskBnrCd3.orgLabelNm1 = Nothing
        Me.txtFindTokskBnrCd3.orgLabelNm2 = Nothing
        Me.txtFindTokskBnrCd3.orgLabelRm = Nothing
        Me.txtFindTokskBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtFindTokskBnrCd3.orgNeedValidCheck = False
        Me.txtFindTokskBnrCd3.orgNeedZaikoYou = False
        Me.txtFindTokskBnrCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindTokskBnrCd3.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr3
        Me.txtFindTokskBnrCd3.Size = New System.Drawing.Size(53, 19)
        Me.txtFindTokskBnrCd3.TabIndex = 8
        Me.txtFindTokskBnrCd3.Text = "1234"
        '
        'txtFindTokskBnrCd2
        '
        Me.txtFindTokskBnrCd2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFindTokskBnrCd2.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtFindTokskBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindTokskBnrCd2.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFindTokskBnrCd2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFindTokskBnrCd2.Format = "Aa9#"
        Me.txtFindTokskBnrCd2.HighlightText = True
        Me.txtFindTokskBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindTokskBnrCd2.Location = New System.Drawing.Point(690, 49)
        Me.txtFindTokskBnrCd2.MaxLength = 4
        Me.txtFindTokskBnrCd2.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFindTokskBnrCd2.Name = "txtFindTokskBnrCd2"
        Me.txtFindTokskBnrCd2.orgInvalidCdClear = True
        Me.txtFindTokskBnrCd2.orgLabelNm1 = Nothing
        Me.txtFindTokskBnrCd2.orgLabelNm2 = Nothing
        Me.txtFindTokskBnrCd2.orgLabelRm = Nothing
        Me.txtFindTokskBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtFindTokskBnrCd2.orgNeedValidCheck = False
        Me.txtFindTokskBnrCd2.orgNeedZaikoYou = False
        Me.txtFindTokskBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindTokskBnrCd2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr2
        Me.txtFindTokskBnrCd2.Size = New System.Drawing.Size(53, 19)
        Me.txtFindTokskBnrCd2.TabIndex = 7
        Me.txtFindTokskBnrCd2.Text = "1234"
        '
        'txtFindTokskBnrCd1
        '
        Me.txtFindTokskBnrCd1.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtFindTokskBnrCd1.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtFindTokskBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindTokskBnrCd1.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtFindTokskBnrCd1.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtFindTokskBnrCd1.Format = "Aa9#"
        Me.txtFindTokskBnrCd1.HighlightText = True
        Me.txtFindTokskBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindTokskBnrCd1.Location = New System.Drawing.Point(690, 29)
        Me.txtFindTokskBnrCd1.MaxLength = 4
        Me.txtFindTokskBnrCd1.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtFindTokskBnrCd1.Name = "txtFindTokskBnrCd1"
        Me.txtFindTokskBnrCd1.orgInvalidCdClear = True
        Me.txtFindTokskBnrCd1.orgLabelNm1 = Nothing
        Me.txtFindTokskBnrCd1.orgLabelNm2 = Nothing
        Me.txtFindTokskBnrCd1.orgLabelRm = Nothing
        Me.txtFindTokskBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtFindTokskBnrCd1.orgNeedValidCheck = False
        Me.txtFindTokskBnrCd1.orgNeedZaikoYou = False
        Me.txtFindTokskBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindTokskBnrCd1.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr1
        Me.txtFindTokskBnrCd1.Size = New System.Drawing.Size(53, 19)
        Me.txtFindTokskBnrCd1.TabIndex = 6
        Me.txtFindTokskBnrCd1.Text = "1234"
        '
        'lblItiranHinBnr5
        '
        Me.lblItiranHinBnr5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr5.Location = New System.Drawing.Point(749, 49)
        Me.lblItiranHinBnr5.Name = "lblItiranHinBnr5"
        Me.lblItiranHinBnr5.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr5.TabIndex = 75
        Me.lblItiranHinBnr5.Text = "得意先分類5"
        Me.lblItiranHinBnr5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(17, 69)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 19)
        Me.Label26.TabIndex = 75
        Me.Label26.Text = "国内/海外"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label70.Location = New System.Drawing.Point(334, 69)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(70, 19)
        Me.Label70.TabIndex = 75
        Me.Label70.Text = "住所"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label69.Location = New System.Drawing.Point(17, 49)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(80, 19)
        Me.Label69.TabIndex = 75
        Me.Label69.Text = "税処理区分"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label68.Location = New System.Drawing.Point(17, 29)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(80, 19)
        Me.Label68.TabIndex = 75
        Me.Label68.Text = "締切形式"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label67
        '
        Me.Label67.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label67.Location = New System.Drawing.Point(435, 49)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(55, 19)
        Me.Label67.TabIndex = 75
        Me.Label67.Text = "締日"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label62.Location = New System.Drawing.Point(334, 29)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(70, 19)
        Me.Label62.TabIndex = 75
        Me.Label62.Text = "請求先"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label63
        '
        Me.Label63.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label63.Location = New System.Drawing.Point(749, 69)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(87, 19)
        Me.Label63.TabIndex = 75
        Me.Label63.Text = "地区"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr4
        '
        Me.lblItiranHinBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr4.Location = New System.Drawing.Point(749, 29)
        Me.lblItiranHinBnr4.Name = "lblItiranHinBnr4"
        Me.lblItiranHinBnr4.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr4.TabIndex = 75
        Me.lblItiranHinBnr4.Text = "得意先分類4"
        Me.lblItiranHinBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr3
        '
        Me.lblItiranHinBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr3.Location = New System.Drawing.Point(602, 69)
        Me.lblItiranHinBnr3.Name = "lblItiranHinBnr3"
        Me.lblItiranHinBnr3.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr3.TabIndex = 75
        Me.lblItiranHinBnr3.Text = "得意先分類3"
        Me.lblItiranHinBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr2
        '
        Me.lblItiranHinBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr2.Location = New System.Drawing.Point(602, 49)
        Me.lblItiranHinBnr2.Name = "lblItiranHinBnr2"
        Me.lblItiranHinBnr2.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr2.TabIndex = 75
        Me.lblItiranHinBnr2.Text = "得意先分類2"
        Me.lblItiranHinBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr1
        '
        Me.lblItiranHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr1.Location = New System.Drawing.Point(602, 29)
        Me.lblItiranHinBnr1.Name = "lblItiranHinBnr1"
        Me.lblItiranHinBnr1.Size = New System.Drawing.Size(87, 19)
        Me.lblItiranHinBnr1.TabIndex = 75
        Me.lblItiranHinBnr1.Text = "得意先分類1"
        Me.lblItiranHinBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'radSearchCd
        '
        Me.radSearchCd.AutoSize = True
        Me.radSearchCd.Checked = True
        Me.radSearchCd.Location = New System.Drawing.Point(91, 31)
        Me.radSearchCd.Name = "radSearchCd"
        Me.radSearchCd.Size = New System.Drawing.Size(67, 17)
        Me.radSearchCd.TabIndex = 1
        Me.radSearchCd.TabStop = True
        Me.radSearchCd.Text = "コード"
        Me.radSearchCd.UseVisualStyleBackColor = True
        '
        'radSearchKm
        '
        Me.radSearchKm.AutoSize = True
        Me.radSearchKm.Location = New System.Drawing.Point(228, 31)
        Me.radSearchKm.Name = "radSearchKm"
        Me.radSearchKm.Size = New System.Drawing.Size(53, 17)
        Me.radSearchKm.TabIndex = 3
        Me.radSearchKm.Text = "カナ"
        Me.radSearchKm.UseVisualStyleBackColor = True
        '
        'cboItiranJigyou
        '
        Me.cboItiranJigyou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboItiranJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboItiranJigyou.DropDown.AllowResize = False
        Me.cboItiranJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItiranJigyou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboItiranJigyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboItiranJigyou.ListHeaderPane.Visible = False
        Me.cboItiranJigyou.Location = New System.Drawing.Point(159, 8)
        Me.cboItiranJigyou.Name = "cboItiranJigyou"
        Me.cboItiranJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboItiranJigyou.Size = New System.Drawing.Size(120, 19)
        Me.cboItiranJigyou.TabIndex = 0
        '
        'radSearchNm
        '
        Me.radSearchNm.AutoSize = True
        Me.radSearchNm.Location = New System.Drawing.Point(164, 31)
        Me.radSearchNm.Name = "radSearchNm"
        Me.radSearchNm.Size = New System.Drawing.Size(53, 17)
        Me.radSearchNm.TabIndex = 2
        Me.radSearchNm.Text = "名称"
        Me.radSearchNm.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(439, 32)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 13)
        Me.Label17.TabIndex = 77
        Me.Label17.Text = "を含む"
        '
        'btnHyoji
        '
        Me.btnHyoji.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnHyoji.ForeColor = System.Drawing.Color.White
        Me.btnHyoji.Location = New System.Drawing.Point(514, 15)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(100, 30)
        Me.btnHyoji.TabIndex = 5
        Me.btnHyoji.Text = "表示(F1)"
        Me.btnHyoji.UseVisualStyleBackColor = False
        '
        'txtJoken
        '
        Me.txtJoken.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJoken.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJoken.DropDown.AllowDrop = False
        Me.txtJoken.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJoken.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJoken.HighlightText = True
    End Sub

End Class
