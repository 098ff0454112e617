<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_DL01_001
    Inherits FRM_COM01_001

    Friend WithEvents btnSyosai As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSyosai
        '
        Me.btnSyosai.Location = New System.Drawing.Point(10, 8)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(90, 24)
        Me.btnSyosai.TabIndex = 0
        Me.btnSyosai.Text = "詳細設定"
        Me.btnSyosai.UseVisualStyleBackColor = True
        Me.pnl1.Controls.Add(Me.btnSyosai)
        '
        'FRM_DL01_001
        '
        Me.lblFrmTitle.Text = "見積書"
        Me.Name = "FRM_DL01_001"
        Me.pnl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
