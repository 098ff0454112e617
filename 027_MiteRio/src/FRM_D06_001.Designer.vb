<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_D06_001
    Inherits FRM_COM01_001

    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label
    Friend WithEvents txtJyuNo As System.Windows.Forms.TextBox
    Friend WithEvents btnHyoji As System.Windows.Forms.Button
    Friend WithEvents lblTokskNm As System.Windows.Forms.Label
    Friend WithEvents dgvMeisai As System.Windows.Forms.DataGridView

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblJyuNo_Title = New System.Windows.Forms.Label()
        Me.txtJyuNo = New System.Windows.Forms.TextBox()
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.lblTokskNm = New System.Windows.Forms.Label()
        Me.dgvMeisai = New System.Windows.Forms.DataGridView()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblJyuNo_Title
        '
        Me.lblJyuNo_Title.Location = New System.Drawing.Point(20, 16)
        Me.lblJyuNo_Title.Name = "lblJyuNo_Title"
        Me.lblJyuNo_Title.Size = New System.Drawing.Size(80, 20)
        Me.lblJyuNo_Title.Text = "受注No"
        Me.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJyuNo
        '
        Me.txtJyuNo.Location = New System.Drawing.Point(100, 15)
        Me.txtJyuNo.MaxLength = 9
        Me.txtJyuNo.Name = "txtJyuNo"
        Me.txtJyuNo.Size = New System.Drawing.Size(110, 22)
        Me.txtJyuNo.TabIndex = 1
        Me.txtJyuNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnHyoji
        '
        Me.btnHyoji.Location = New System.Drawing.Point(220, 13)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(80, 26)
        Me.btnHyoji.TabIndex = 2
        Me.btnHyoji.Text = "表示"
        Me.btnHyoji.UseVisualStyleBackColor = True
        '
        'lblTokskNm
        '
        Me.lblTokskNm.Location = New System.Drawing.Point(320, 16)
        Me.lblTokskNm.Name = "lblTokskNm"
        Me.lblTokskNm.Size = New System.Drawing.Size(450, 20)
        Me.lblTokskNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgvMeisai
        '
        Me.dgvMeisai.AllowUserToAddRows = False
        Me.dgvMeisai.AllowUserToDeleteRows = False
        Me.dgvMeisai.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvMeisai.Location = New System.Drawing.Point(20, 50)
        Me.dgvMeisai.MultiSelect = False
        Me.dgvMeisai.Name = "dgvMeisai"
        Me.dgvMeisai.ReadOnly = True
        Me.dgvMeisai.RowHeadersVisible = False
        Me.dgvMeisai.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMeisai.Size = New System.Drawing.Size(752, 420)
        Me.dgvMeisai.TabIndex = 3
        Me.pnl1.Controls.Add(Me.lblJyuNo_Title)
        Me.pnl1.Controls.Add(Me.txtJyuNo)
        Me.pnl1.Controls.Add(Me.btnHyoji)
        Me.pnl1.Controls.Add(Me.lblTokskNm)
        Me.pnl1.Controls.Add(Me.dgvMeisai)
        '
        'FRM_D06_001
        '
        Me.Name = "FRM_D06_001"
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
