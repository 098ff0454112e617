<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_F81_002
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_F81_002))
        Me.lblTanNm = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpMail = New System.Windows.Forms.GroupBox()
        Me.cboAtesaki = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtBody = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtKenmei = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblPrinterFormal = New System.Windows.Forms.Label()
        Me.cboDenNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Panel1.SuspendLayout()
        Me.grpMail.SuspendLayout()
        CType(Me.cboAtesaki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBody, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDenNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTanNm
        '
        Me.lblTanNm.AutoSize = True
        Me.lblTanNm.Location = New System.Drawing.Point(348, 19)
        Me.lblTanNm.Name = "lblTanNm"
        Me.lblTanNm.Size = New System.Drawing.Size(55, 13)
        Me.lblTanNm.TabIndex = 20
        Me.lblTanNm.Text = "担当者名"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(254, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 19)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "伝票担当者"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(27, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 19)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "伝票No"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Location = New System.Drawing.Point(12, 477)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(686, 30)
        Me.Panel1.TabIndex = 24
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(470, 2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(575, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'grpMail
        '
        Me.grpMail.Controls.Add(Me.cboAtesaki)
        Me.grpMail.Controls.Add(Me.txtBody)
        Me.grpMail.Controls.Add(Me.txtKenmei)
        Me.grpMail.Controls.Add(Me.Label3)
        Me.grpMail.Controls.Add(Me.Label2)
        Me.grpMail.Controls.Add(Me.lblPrinterFormal)
        Me.grpMail.Location = New System.Drawing.Point(12, 47)
        Me.grpMail.Name = "grpMail"
        Me.grpMail.Size = New System.Drawing.Size(686, 424)
        Me.grpMail.TabIndex = 23
        Me.grpMail.TabStop = False
        Me.grpMail.Text = "メール設定"
        '
        'cboAtesaki
        '
        Me.cboAtesaki.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboAtesaki.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboAtesaki.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboAtesaki.HighlightText = True
        Me.cboAtesaki.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboAtesaki.ListHeaderPane.Visible = False
        Me.cboAtesaki.Location = New System.Drawing.Point(103, 24)
        Me.cboAtesaki.Name = "cboAtesaki"
        Me.cboAtesaki.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboAtesaki.Size = New System.Drawing.Size(560, 22)
        Me.cboAtesaki.TabIndex = 0
        '
        'txtBody
        '
        Me.txtBody.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtBody.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtBody.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBody.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtBody.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtBody.HighlightText = True
        Me.txtBody.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBody.Location = New System.Drawing.Point(103, 96)
        Me.txtBody.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtBody.Multiline = True
        Me.txtBody.Name = "txtBody"
        Me.txtBody.ScrollBarMode = CType(1, GrapeCity.Win.Editors.ScrollBarMode)
        Me.txtBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBody.Size = New System.Drawing.Size(560, 312)
        Me.txtBody.TabIndex = 2
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKenmei.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKenmei.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(103, 60)
        Me.txtKenmei.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(560, 22)
        Me.txtKenmei.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(15, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 19)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "件名"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(15, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "本文"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPrinterFormal
        '
        Me.lblPrinterFormal.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblPrinterFormal.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinterFormal.ForeColor = System.Drawing.Color.Black
        Me.lblPrinterFormal.Location = New System.Drawing.Point(15, 24)
        Me.lblPrinterFormal.Name = "lblPrinterFormal"
        Me.lblPrinterFormal.Size = New System.Drawing.Size(88, 19)
        Me.lblPrinterFormal.TabIndex = 6
        Me.lblPrinterFormal.Text = "宛先"
        Me.lblPrinterFormal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboDenNo
        '
        Me.cboDenNo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboDenNo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.cboDenNo.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.cboDenNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboDenNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.cboDenNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboDenNo.DisabledForeColor = System.Drawing.Color.Black
        Me.cboDenNo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.cboDenNo.Enabled = False
        Me.cboDenNo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboDenNo.Format = "9"
        Me.cboDenNo.HighlightText = True
        Me.cboDenNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboDenNo.Location = New System.Drawing.Point(115, 16)
        Me.cboDenNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.cboDenNo.MaxLength = 9
        Me.cboDenNo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.cboDenNo.Name = "cboDenNo"
        Me.cboDenNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.cboDenNo.Size = New System.Drawing.Size(90, 19)
        Me.cboDenNo.TabIndex = 25
        Me.cboDenNo.Text = "999999999"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'FRM_F81_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(710, 516)
        Me.Controls.Add(Me.cboDenNo)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpMail)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTanNm)
        Me.Controls.Add(Me.Label5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FRM_F81_002"
        Me.Text = "承認確認　メールフォーム"
        Me.Panel1.ResumeLayout(False)
        Me.grpMail.ResumeLayout(False)
        CType(Me.cboAtesaki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBody, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDenNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTanNm As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents grpMail As GroupBox
    Friend WithEvents cboAtesaki As Ctl_GcColorCombo
    Friend WithEvents txtBody As Ctl_GcColorText
    Friend WithEvents txtKenmei As Ctl_GcColorText
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblPrinterFormal As Label
    Friend WithEvents cboDenNo As Ctl_GcColorText
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
End Class
