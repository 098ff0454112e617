<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_F21_001
    Inherits FRM_COM01_001

    Friend WithEvents lblOutKbn_Title As System.Windows.Forms.Label
    Friend WithEvents pnlOutKbn As System.Windows.Forms.Panel
    Friend WithEvents radOutKbn_Mi As System.Windows.Forms.RadioButton
    Friend WithEvents radOutKbn_Sumi As System.Windows.Forms.RadioButton
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As System.Windows.Forms.TextBox
    Friend WithEvents lblDenYmd_Kara As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdTo As System.Windows.Forms.TextBox
    Friend WithEvents lblDenYmd_Fmt As System.Windows.Forms.Label
    Friend WithEvents grpTenki As System.Windows.Forms.GroupBox
    Friend WithEvents lblUriTenki_Title As System.Windows.Forms.Label
    Friend WithEvents cboUriTenki As System.Windows.Forms.ComboBox
    Friend WithEvents chkUriFukugou As System.Windows.Forms.CheckBox
    Friend WithEvents lblNykTenki_Title As System.Windows.Forms.Label
    Friend WithEvents cboNykTenki As System.Windows.Forms.ComboBox
    Friend WithEvents chkNykFukugou As System.Windows.Forms.CheckBox
    Friend WithEvents lblSirTenki_Title As System.Windows.Forms.Label
    Friend WithEvents cboSirTenki As System.Windows.Forms.ComboBox
    Friend WithEvents chkSirFukugou As System.Windows.Forms.CheckBox
    Friend WithEvents lblShaTenki_Title As System.Windows.Forms.Label
    Friend WithEvents cboShaTenki As System.Windows.Forms.ComboBox
    Friend WithEvents chkShaFukugou As System.Windows.Forms.CheckBox
    Friend WithEvents lblTekiyou_Title As System.Windows.Forms.Label
    Friend WithEvents pnlTekiyou As System.Windows.Forms.Panel
    Friend WithEvents radTekiyou_DataNo As System.Windows.Forms.RadioButton
    Friend WithEvents radTekiyou_TekiNm As System.Windows.Forms.RadioButton
    Friend WithEvents lblComment_Title As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents lblFilePath_Title As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnFilePath As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblOutKbn_Title = New System.Windows.Forms.Label()
        Me.pnlOutKbn = New System.Windows.Forms.Panel()
        Me.radOutKbn_Mi = New System.Windows.Forms.RadioButton()
        Me.radOutKbn_Sumi = New System.Windows.Forms.RadioButton()
        Me.lblDenYmd_Title = New System.Windows.Forms.Label()
        Me.txtDenYmdFr = New System.Windows.Forms.TextBox()
        Me.lblDenYmd_Kara = New System.Windows.Forms.Label()
        Me.txtDenYmdTo = New System.Windows.Forms.TextBox()
        Me.lblDenYmd_Fmt = New System.Windows.Forms.Label()
        Me.grpTenki = New System.Windows.Forms.GroupBox()
        Me.lblUriTenki_Title = New System.Windows.Forms.Label()
        Me.cboUriTenki = New System.Windows.Forms.ComboBox()
        Me.chkUriFukugou = New System.Windows.Forms.CheckBox()
        Me.lblNykTenki_Title = New System.Windows.Forms.Label()
        Me.cboNykTenki = New System.Windows.Forms.ComboBox()
        Me.chkNykFukugou = New System.Windows.Forms.CheckBox()
        Me.lblSirTenki_Title = New System.Windows.Forms.Label()
        Me.cboSirTenki = New System.Windows.Forms.ComboBox()
        Me.chkSirFukugou = New System.Windows.Forms.CheckBox()
        Me.lblShaTenki_Title = New System.Windows.Forms.Label()
        Me.cboShaTenki = New System.Windows.Forms.ComboBox()
        Me.chkShaFukugou = New System.Windows.Forms.CheckBox()
        Me.lblTekiyou_Title = New System.Windows.Forms.Label()
        Me.pnlTekiyou = New System.Windows.Forms.Panel()
        Me.radTekiyou_DataNo = New System.Windows.Forms.RadioButton()
        Me.radTekiyou_TekiNm = New System.Windows.Forms.RadioButton()
        Me.lblComment_Title = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.lblFilePath_Title = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.btnFilePath = New System.Windows.Forms.Button()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblOutKbn_Title
        '
        Me.lblOutKbn_Title.Location = New System.Drawing.Point(30, 20)
        Me.lblOutKbn_Title.Name = "lblOutKbn_Title"
        Me.lblOutKbn_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblOutKbn_Title.Text = "処理対象"
        Me.lblOutKbn_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlOutKbn
        '
        Me.pnlOutKbn.Location = New System.Drawing.Point(150, 16)
        Me.pnlOutKbn.Name = "pnlOutKbn"
        Me.pnlOutKbn.Size = New System.Drawing.Size(300, 28)
        Me.pnlOutKbn.TabIndex = 1
        '
        'radOutKbn_Mi
        '
        Me.radOutKbn_Mi.Location = New System.Drawing.Point(0, 3)
        Me.radOutKbn_Mi.Name = "radOutKbn_Mi"
        Me.radOutKbn_Mi.Size = New System.Drawing.Size(100, 22)
        Me.radOutKbn_Mi.TabIndex = 2
        Me.radOutKbn_Mi.Text = "未処理"
        Me.radOutKbn_Mi.UseVisualStyleBackColor = True
        Me.radOutKbn_Mi.Checked = True
        '
        'radOutKbn_Sumi
        '
        Me.radOutKbn_Sumi.Location = New System.Drawing.Point(110, 3)
        Me.radOutKbn_Sumi.Name = "radOutKbn_Sumi"
        Me.radOutKbn_Sumi.Size = New System.Drawing.Size(100, 22)
        Me.radOutKbn_Sumi.TabIndex = 3
        Me.radOutKbn_Sumi.Text = "処理済"
        Me.radOutKbn_Sumi.UseVisualStyleBackColor = True
        '
        'lblDenYmd_Title
        '
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(30, 60)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblDenYmd_Title.Text = "伝票日付"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.Location = New System.Drawing.Point(150, 59)
        Me.txtDenYmdFr.MaxLength = 10
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.Size = New System.Drawing.Size(110, 22)
        Me.txtDenYmdFr.TabIndex = 4
        '
        'lblDenYmd_Kara
        '
        Me.lblDenYmd_Kara.Location = New System.Drawing.Point(266, 60)
        Me.lblDenYmd_Kara.Name = "lblDenYmd_Kara"
        Me.lblDenYmd_Kara.Size = New System.Drawing.Size(24, 20)
        Me.lblDenYmd_Kara.Text = "～"
        Me.lblDenYmd_Kara.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.Location = New System.Drawing.Point(292, 59)
        Me.txtDenYmdTo.MaxLength = 10
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.Size = New System.Drawing.Size(110, 22)
        Me.txtDenYmdTo.TabIndex = 5
        '
        'lblDenYmd_Fmt
        '
        Me.lblDenYmd_Fmt.Location = New System.Drawing.Point(410, 60)
        Me.lblDenYmd_Fmt.Name = "lblDenYmd_Fmt"
        Me.lblDenYmd_Fmt.Size = New System.Drawing.Size(120, 20)
        Me.lblDenYmd_Fmt.Text = "(yyyy/MM/dd)"
        Me.lblDenYmd_Fmt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpTenki
        '
        Me.grpTenki.Location = New System.Drawing.Point(30, 100)
        Me.grpTenki.Name = "grpTenki"
        Me.grpTenki.Size = New System.Drawing.Size(520, 160)
        Me.grpTenki.TabIndex = 6
        Me.grpTenki.Text = "転記区分"
        '
        'lblUriTenki_Title
        '
        Me.lblUriTenki_Title.Location = New System.Drawing.Point(16, 27)
        Me.lblUriTenki_Title.Name = "lblUriTenki_Title"
        Me.lblUriTenki_Title.Size = New System.Drawing.Size(100, 20)
        Me.lblUriTenki_Title.Text = "売上"
        Me.lblUriTenki_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboUriTenki
        '
        Me.cboUriTenki.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUriTenki.Location = New System.Drawing.Point(120, 26)
        Me.cboUriTenki.Name = "cboUriTenki"
        Me.cboUriTenki.Size = New System.Drawing.Size(160, 22)
        Me.cboUriTenki.TabIndex = 7
        '
        'chkUriFukugou
        '
        Me.chkUriFukugou.Location = New System.Drawing.Point(300, 26)
        Me.chkUriFukugou.Name = "chkUriFukugou"
        Me.chkUriFukugou.Size = New System.Drawing.Size(180, 22)
        Me.chkUriFukugou.TabIndex = 8
        Me.chkUriFukugou.Text = "複数行仕訳"
        Me.chkUriFukugou.UseVisualStyleBackColor = True
        '
        'lblNykTenki_Title
        '
        Me.lblNykTenki_Title.Location = New System.Drawing.Point(16, 59)
        Me.lblNykTenki_Title.Name = "lblNykTenki_Title"
        Me.lblNykTenki_Title.Size = New System.Drawing.Size(100, 20)
        Me.lblNykTenki_Title.Text = "入金"
        Me.lblNykTenki_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboNykTenki
        '
        Me.cboNykTenki.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNykTenki.Location = New System.Drawing.Point(120, 58)
        Me.cboNykTenki.Name = "cboNykTenki"
        Me.cboNykTenki.Size = New System.Drawing.Size(160, 22)
        Me.cboNykTenki.TabIndex = 9
        '
        'chkNykFukugou
        '
        Me.chkNykFukugou.Location = New System.Drawing.Point(300, 58)
        Me.chkNykFukugou.Name = "chkNykFukugou"
        Me.chkNykFukugou.Size = New System.Drawing.Size(180, 22)
        Me.chkNykFukugou.TabIndex = 10
        Me.chkNykFukugou.Text = "複数行仕訳"
        Me.chkNykFukugou.UseVisualStyleBackColor = True
        '
        'lblSirTenki_Title
        '
        Me.lblSirTenki_Title.Location = New System.Drawing.Point(16, 91)
        Me.lblSirTenki_Title.Name = "lblSirTenki_Title"
        Me.lblSirTenki_Title.Size = New System.Drawing.Size(100, 20)
        Me.lblSirTenki_Title.Text = "仕入"
        Me.lblSirTenki_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSirTenki
        '
        Me.cboSirTenki.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSirTenki.Location = New System.Drawing.Point(120, 90)
        Me.cboSirTenki.Name = "cboSirTenki"
        Me.cboSirTenki.Size = New System.Drawing.Size(160, 22)
        Me.cboSirTenki.TabIndex = 11
        '
        'chkSirFukugou
        '
        Me.chkSirFukugou.Location = New System.Drawing.Point(300, 90)
        Me.chkSirFukugou.Name = "chkSirFukugou"
        Me.chkSirFukugou.Size = New System.Drawing.Size(180, 22)
        Me.chkSirFukugou.TabIndex = 12
        Me.chkSirFukugou.Text = "複数行仕訳"
        Me.chkSirFukugou.UseVisualStyleBackColor = True
        '
        'lblShaTenki_Title
        '
        Me.lblShaTenki_Title.Location = New System.Drawing.Point(16, 123)
        Me.lblShaTenki_Title.Name = "lblShaTenki_Title"
        Me.lblShaTenki_Title.Size = New System.Drawing.Size(100, 20)
        Me.lblShaTenki_Title.Text = "支払"
        Me.lblShaTenki_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboShaTenki
        '
        Me.cboShaTenki.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShaTenki.Location = New System.Drawing.Point(120, 122)
        Me.cboShaTenki.Name = "cboShaTenki"
        Me.cboShaTenki.Size = New System.Drawing.Size(160, 22)
        Me.cboShaTenki.TabIndex = 13
        '
        'chkShaFukugou
        '
        Me.chkShaFukugou.Location = New System.Drawing.Point(300, 122)
        Me.chkShaFukugou.Name = "chkShaFukugou"
        Me.chkShaFukugou.Size = New System.Drawing.Size(180, 22)
        Me.chkShaFukugou.TabIndex = 14
        Me.chkShaFukugou.Text = "複数行仕訳"
        Me.chkShaFukugou.UseVisualStyleBackColor = True
        '
        'lblTekiyou_Title
        '
        Me.lblTekiyou_Title.Location = New System.Drawing.Point(30, 280)
        Me.lblTekiyou_Title.Name = "lblTekiyou_Title"
        Me.lblTekiyou_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblTekiyou_Title.Text = "摘要"
        Me.lblTekiyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTekiyou
        '
        Me.pnlTekiyou.Location = New System.Drawing.Point(150, 276)
        Me.pnlTekiyou.Name = "pnlTekiyou"
        Me.pnlTekiyou.Size = New System.Drawing.Size(300, 28)
        Me.pnlTekiyou.TabIndex = 15
        '
        'radTekiyou_DataNo
        '
        Me.radTekiyou_DataNo.Location = New System.Drawing.Point(0, 3)
        Me.radTekiyou_DataNo.Name = "radTekiyou_DataNo"
        Me.radTekiyou_DataNo.Size = New System.Drawing.Size(100, 22)
        Me.radTekiyou_DataNo.TabIndex = 16
        Me.radTekiyou_DataNo.Text = "伝票番号"
        Me.radTekiyou_DataNo.UseVisualStyleBackColor = True
        Me.radTekiyou_DataNo.Checked = True
        '
        'radTekiyou_TekiNm
        '
        Me.radTekiyou_TekiNm.Location = New System.Drawing.Point(110, 3)
        Me.radTekiyou_TekiNm.Name = "radTekiyou_TekiNm"
        Me.radTekiyou_TekiNm.Size = New System.Drawing.Size(100, 22)
        Me.radTekiyou_TekiNm.TabIndex = 17
        Me.radTekiyou_TekiNm.Text = "摘要名"
        Me.radTekiyou_TekiNm.UseVisualStyleBackColor = True
        '
        'lblComment_Title
        '
        Me.lblComment_Title.Location = New System.Drawing.Point(30, 320)
        Me.lblComment_Title.Name = "lblComment_Title"
        Me.lblComment_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblComment_Title.Text = "コメント"
        Me.lblComment_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(150, 319)
        Me.txtComment.MaxLength = 60
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(400, 22)
        Me.txtComment.TabIndex = 18
        '
        'lblFilePath_Title
        '
        Me.lblFilePath_Title.Location = New System.Drawing.Point(30, 360)
        Me.lblFilePath_Title.Name = "lblFilePath_Title"
        Me.lblFilePath_Title.Size = New System.Drawing.Size(110, 20)
        Me.lblFilePath_Title.Text = "出力ファイル"
        Me.lblFilePath_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(150, 359)
        Me.txtFilePath.MaxLength = 260
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(480, 22)
        Me.txtFilePath.TabIndex = 19
        '
        'btnFilePath
        '
        Me.btnFilePath.Location = New System.Drawing.Point(636, 357)
        Me.btnFilePath.Name = "btnFilePath"
        Me.btnFilePath.Size = New System.Drawing.Size(70, 26)
        Me.btnFilePath.TabIndex = 20
        Me.btnFilePath.Text = "参照..."
        Me.btnFilePath.UseVisualStyleBackColor = True
        Me.pnl1.Controls.Add(Me.lblOutKbn_Title)
        Me.pnl1.Controls.Add(Me.pnlOutKbn)
        Me.pnlOutKbn.Controls.Add(Me.radOutKbn_Mi)
        Me.pnlOutKbn.Controls.Add(Me.radOutKbn_Sumi)
        Me.pnl1.Controls.Add(Me.lblDenYmd_Title)
        Me.pnl1.Controls.Add(Me.txtDenYmdFr)
        Me.pnl1.Controls.Add(Me.lblDenYmd_Kara)
        Me.pnl1.Controls.Add(Me.txtDenYmdTo)
        Me.pnl1.Controls.Add(Me.lblDenYmd_Fmt)
        Me.pnl1.Controls.Add(Me.grpTenki)
        Me.grpTenki.Controls.Add(Me.lblUriTenki_Title)
        Me.grpTenki.Controls.Add(Me.cboUriTenki)
        Me.grpTenki.Controls.Add(Me.chkUriFukugou)
        Me.grpTenki.Controls.Add(Me.lblNykTenki_Title)
        Me.grpTenki.Controls.Add(Me.cboNykTenki)
        Me.grpTenki.Controls.Add(Me.chkNykFukugou)
        Me.grpTenki.Controls.Add(Me.lblSirTenki_Title)
        Me.grpTenki.Controls.Add(Me.cboSirTenki)
        Me.grpTenki.Controls.Add(Me.chkSirFukugou)
        Me.grpTenki.Controls.Add(Me.lblShaTenki_Title)
        Me.grpTenki.Controls.Add(Me.cboShaTenki)
        Me.grpTenki.Controls.Add(Me.chkShaFukugou)
        Me.pnl1.Controls.Add(Me.lblTekiyou_Title)
        Me.pnl1.Controls.Add(Me.pnlTekiyou)
        Me.pnlTekiyou.Controls.Add(Me.radTekiyou_DataNo)
        Me.pnlTekiyou.Controls.Add(Me.radTekiyou_TekiNm)
        Me.pnl1.Controls.Add(Me.lblComment_Title)
        Me.pnl1.Controls.Add(Me.txtComment)
        Me.pnl1.Controls.Add(Me.lblFilePath_Title)
        Me.pnl1.Controls.Add(Me.txtFilePath)
        Me.pnl1.Controls.Add(Me.btnFilePath)
        '
        'FRM_F21_001
        '
        Me.Name = "FRM_F21_001"
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
