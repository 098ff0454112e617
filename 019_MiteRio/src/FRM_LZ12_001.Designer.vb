<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_LZ12_001
    Inherits FRM_COM01_001

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlJoken = New System.Windows.Forms.Panel()
        Me.lblHinTitle = New System.Windows.Forms.Label()
        Me.lblHin = New System.Windows.Forms.Label()
        Me.lblSoukoTitle = New System.Windows.Forms.Label()
        Me.lblSouko = New System.Windows.Forms.Label()
        Me.lblKikanTitle = New System.Windows.Forms.Label()
        Me.lblKikan = New System.Windows.Forms.Label()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1.SuspendLayout()
        Me.pnlJoken.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlJoken
        '
        Me.pnlJoken.Controls.Add(Me.lblHinTitle)
        Me.pnlJoken.Controls.Add(Me.lblHin)
        Me.pnlJoken.Controls.Add(Me.lblSoukoTitle)
        Me.pnlJoken.Controls.Add(Me.lblSouko)
        Me.pnlJoken.Controls.Add(Me.lblKikanTitle)
        Me.pnlJoken.Controls.Add(Me.lblKikan)
        Me.pnlJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJoken.Name = "pnlJoken"
        Me.pnlJoken.Size = New System.Drawing.Size(792, 56)
        Dim titles() As System.Windows.Forms.Label = {Me.lblHinTitle, Me.lblSoukoTitle, Me.lblKikanTitle}
        Dim values() As System.Windows.Forms.Label = {Me.lblHin, Me.lblSouko, Me.lblKikan}
        Dim caps() As String = {"商品", "倉庫", "期間"}
        Dim names() As String = {"Hin", "Souko", "Kikan"}
        For i As Integer = 0 To 2
            titles(i).Name = "lbl" & names(i) & "Title"
            titles(i).Text = caps(i)
            titles(i).BackColor = System.Drawing.Color.FromArgb(153, 221, 187)
            titles(i).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            titles(i).Location = New System.Drawing.Point(12 + (i Mod 2) * 390, 6 + (i \ 2) * 24)
            titles(i).Size = New System.Drawing.Size(70, 19)
            values(i).Name = "lbl" & names(i)
            values(i).TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            values(i).Location = New System.Drawing.Point(86 + (i Mod 2) * 390, 6 + (i \ 2) * 24)
            values(i).Size = New System.Drawing.Size(300, 19)
        Next
        '
        'spdMain
        '
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.Name = "spdMain"
        Me.spdMain.TabIndex = 0
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain_Sheet1.SheetName = "商品台帳"
        Me.spdMain_Sheet1.ColumnCount = 14
        Me.spdMain_Sheet1.RowCount = 0
        Me.spdMain_Sheet1.RowHeader.Visible = False
        Me.spdMain_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
        Dim heads() As String = {"倉庫", "日付", "伝区", "伝票No", "行", "相手先", "単価", "仕入", "売上", "入庫・生産", "出庫・部品", "残高", "受注No-行", "備考"}
        Dim widths() As Integer = {80, 80, 80, 60, 30, 140, 80, 60, 60, 70, 70, 70, 90, 120}
        For c As Integer = 0 To heads.Length - 1
            Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, c).Value = heads(c)
            Me.spdMain_Sheet1.Columns.Get(c).Width = widths(c)
        Next
        '
        'pnl1
        '
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Controls.Add(Me.spdMain)
        Me.pnl1.Controls.Add(Me.pnlJoken)
        '
        'FRM_LZ12_001
        '
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.lblFrmTitle.Text = "商品台帳"
        Me.btnF5.Text = ""
        Me.btnF6.Text = ""
        Me.btnF9.Text = ""
        Me.Name = "FRM_LZ12_001"
        Me.Text = "商品台帳"
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJoken.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlJoken As System.Windows.Forms.Panel
    Friend WithEvents lblHinTitle As System.Windows.Forms.Label
    Friend WithEvents lblHin As System.Windows.Forms.Label
    Friend WithEvents lblSoukoTitle As System.Windows.Forms.Label
    Friend WithEvents lblSouko As System.Windows.Forms.Label
    Friend WithEvents lblKikanTitle As System.Windows.Forms.Label
    Friend WithEvents lblKikan As System.Windows.Forms.Label
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
