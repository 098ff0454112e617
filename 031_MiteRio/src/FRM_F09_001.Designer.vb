<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_F09_001
    Inherits FRM_COM01_001

    Friend WithEvents lblKijunYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtKijunYmd As Ctl_GcColorDate
    Friend WithEvents lblSetumei As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblKijunYmd_Title = New System.Windows.Forms.Label()
        Me.txtKijunYmd = New Ctl_GcColorDate()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblKijunYmd_Title
        '
        Me.lblKijunYmd_Title.Location = New System.Drawing.Point(30, 30)
        Me.lblKijunYmd_Title.Name = "lblKijunYmd_Title"
        Me.lblKijunYmd_Title.Size = New System.Drawing.Size(110, 22)
        Me.lblKijunYmd_Title.Text = "基準日"
        Me.lblKijunYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtKijunYmd
        '
        Me.txtKijunYmd.Location = New System.Drawing.Point(150, 30)
        Me.txtKijunYmd.Name = "txtKijunYmd"
        Me.txtKijunYmd.Size = New System.Drawing.Size(110, 22)
        Me.txtKijunYmd.TabIndex = 0
        '
        'lblSetumei
        '
        Me.lblSetumei.Location = New System.Drawing.Point(30, 70)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(720, 60)
        Me.lblSetumei.Text = "得意先の与信常備・与信臨時の限度額のうち、終了日が基準日より前のものを終了します（終了日を空、限度額を0にします）。"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.lblKijunYmd_Title)
        Me.pnl1.Controls.Add(Me.txtKijunYmd)
        Me.pnl1.Controls.Add(Me.lblSetumei)
        '
        'FRM_F09_001
        '
        Me.Name = "FRM_F09_001"
        Me.pnl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
