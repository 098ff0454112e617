<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_COM01_001
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Public WithEvents pnlTitle As System.Windows.Forms.Panel
    Public WithEvents lblFrmTitle As System.Windows.Forms.Label
    Public WithEvents titleMenu As System.Windows.Forms.MenuStrip
    Public WithEvents pnl1 As System.Windows.Forms.Panel
    Public WithEvents pnlFoot As System.Windows.Forms.Panel
    Public WithEvents btnF5 As System.Windows.Forms.Button
    Public WithEvents btnF6 As System.Windows.Forms.Button
    Public WithEvents btnF7 As System.Windows.Forms.Button
    Public WithEvents btnF8 As System.Windows.Forms.Button
    Public WithEvents btnF9 As System.Windows.Forms.Button
    Public WithEvents btnF10 As System.Windows.Forms.Button
    Public WithEvents btnF11 As System.Windows.Forms.Button
    Public WithEvents btnF12 As System.Windows.Forms.Button
    Public WithEvents lblF5 As System.Windows.Forms.Label
    Public WithEvents lblF6 As System.Windows.Forms.Label
    Public WithEvents lblF7 As System.Windows.Forms.Label
    Public WithEvents lblF8 As System.Windows.Forms.Label
    Public WithEvents lblF9 As System.Windows.Forms.Label
    Public WithEvents lblF10 As System.Windows.Forms.Label
    Public WithEvents lblF11 As System.Windows.Forms.Label
    Public WithEvents lblF12 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblFrmTitle = New System.Windows.Forms.Label()
        Me.titleMenu = New System.Windows.Forms.MenuStrip()
        Me.pnl1 = New System.Windows.Forms.Panel()
        Me.pnlFoot = New System.Windows.Forms.Panel()
        Me.btnF5 = New System.Windows.Forms.Button()
        Me.btnF6 = New System.Windows.Forms.Button()
        Me.btnF7 = New System.Windows.Forms.Button()
        Me.btnF8 = New System.Windows.Forms.Button()
        Me.btnF9 = New System.Windows.Forms.Button()
        Me.btnF10 = New System.Windows.Forms.Button()
        Me.btnF11 = New System.Windows.Forms.Button()
        Me.btnF12 = New System.Windows.Forms.Button()
        Me.lblF5 = New System.Windows.Forms.Label()
        Me.lblF6 = New System.Windows.Forms.Label()
        Me.lblF7 = New System.Windows.Forms.Label()
        Me.lblF8 = New System.Windows.Forms.Label()
        Me.lblF9 = New System.Windows.Forms.Label()
        Me.lblF10 = New System.Windows.Forms.Label()
        Me.lblF11 = New System.Windows.Forms.Label()
        Me.lblF12 = New System.Windows.Forms.Label()
        Me.pnlTitle.SuspendLayout()
        Me.pnlFoot.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.FromArgb(0, 51, 102)
        Me.pnlTitle.Controls.Add(Me.titleMenu)
        Me.pnlTitle.Controls.Add(Me.lblFrmTitle)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
        Me.pnlTitle.TabIndex = 0
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.BackColor = System.Drawing.Color.FromArgb(0, 51, 102)
        Me.lblFrmTitle.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblFrmTitle.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblFrmTitle.ForeColor = System.Drawing.Color.White
        Me.lblFrmTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblFrmTitle.Name = "lblFrmTitle"
        Me.lblFrmTitle.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblFrmTitle.Size = New System.Drawing.Size(400, 34)
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'titleMenu
        '
        Me.titleMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.titleMenu.Dock = System.Windows.Forms.DockStyle.None
        Me.titleMenu.Location = New System.Drawing.Point(560, 5)
        Me.titleMenu.Name = "titleMenu"
        Me.titleMenu.Size = New System.Drawing.Size(228, 24)
        Me.titleMenu.TabIndex = 1
        Me.titleMenu.Visible = False
        '
        'pnl1
        '
        Me.pnl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(792, 490)
        Me.pnl1.TabIndex = 1
        '
        'pnlFoot
        '
        Me.pnlFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFoot.Location = New System.Drawing.Point(0, 524)
        Me.pnlFoot.Name = "pnlFoot"
        Me.pnlFoot.Size = New System.Drawing.Size(792, 42)
        Me.pnlFoot.TabIndex = 2
        '
        'btnF5 .. btnF12 and their key labels
        '
        Dim btns() As System.Windows.Forms.Button = {Me.btnF5, Me.btnF6, Me.btnF7, Me.btnF8, Me.btnF9, Me.btnF10, Me.btnF11, Me.btnF12}
        Dim lbls() As System.Windows.Forms.Label = {Me.lblF5, Me.lblF6, Me.lblF7, Me.lblF8, Me.lblF9, Me.lblF10, Me.lblF11, Me.lblF12}
        Dim caps() As String = {"登録", "取消", "", "", "削除", "", "", "終了"}
        For i As Integer = 0 To btns.Length - 1
            lbls(i).AutoSize = True
            lbls(i).BackColor = System.Drawing.SystemColors.Control
            lbls(i).Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 7.0!)
            lbls(i).Location = New System.Drawing.Point(8 + i * 97, 5)
            lbls(i).Name = "lblF" & (i + 5)
            lbls(i).Text = "F" & (i + 5)
            btns(i).Location = New System.Drawing.Point(6 + i * 97, 3)
            btns(i).Name = "btnF" & (i + 5)
            btns(i).Size = New System.Drawing.Size(94, 36)
            btns(i).TabIndex = 10 + i
            btns(i).Text = caps(i)
            btns(i).TextAlign = System.Drawing.ContentAlignment.BottomCenter
            btns(i).UseVisualStyleBackColor = False
            btns(i).BackColor = System.Drawing.SystemColors.Control
            Me.pnlFoot.Controls.Add(lbls(i))
        Next
        For i As Integer = 0 To btns.Length - 1
            Me.pnlFoot.Controls.Add(btns(i))
        Next
        '
        'FRM_COM01_001
        '
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.pnlFoot)
        Me.Controls.Add(Me.pnlTitle)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.titleMenu
        Me.Name = "FRM_COM01_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlFoot.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
