<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_D51_001
    Inherits FRM_COM01_001

    Friend WithEvents lblSoukoCd_Title As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents lblSoukoNm As System.Windows.Forms.Label
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenYmd As System.Windows.Forms.TextBox
    Friend WithEvents lblDenYmd_Fmt As System.Windows.Forms.Label
    Friend WithEvents lblHinCd_Title As System.Windows.Forms.Label
    Friend WithEvents txtHinCdFr As Ctl_GcCdBox
    Friend WithEvents lblHinCd_Kara As System.Windows.Forms.Label
    Friend WithEvents txtHinCdTo As Ctl_GcCdBox
    Friend WithEvents lblHinBnrCd_Title As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm As System.Windows.Forms.Label
    Friend WithEvents btnHyoji As System.Windows.Forms.Button
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        ' 一覧の幅に合わせて先に広げる (pnl1 は四辺に付いて一緒に広がる)
        Me.ClientSize = New System.Drawing.Size(1040, 660)
        Me.lblSoukoCd_Title = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New Ctl_GcCdBox()
        Me.lblSoukoNm = New System.Windows.Forms.Label()
        Me.lblDenYmd_Title = New System.Windows.Forms.Label()
        Me.txtDenYmd = New System.Windows.Forms.TextBox()
        Me.lblDenYmd_Fmt = New System.Windows.Forms.Label()
        Me.lblHinCd_Title = New System.Windows.Forms.Label()
        Me.txtHinCdFr = New Ctl_GcCdBox()
        Me.lblHinCd_Kara = New System.Windows.Forms.Label()
        Me.txtHinCdTo = New Ctl_GcCdBox()
        Me.lblHinBnrCd_Title = New System.Windows.Forms.Label()
        Me.txtHinBnrCd = New Ctl_GcCdBox()
        Me.lblHinBnrNm = New System.Windows.Forms.Label()
        Me.btnHyoji = New System.Windows.Forms.Button()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSoukoCd_Title
        '
        Me.lblSoukoCd_Title.Location = New System.Drawing.Point(20, 14)
        Me.lblSoukoCd_Title.Name = "lblSoukoCd_Title"
        Me.lblSoukoCd_Title.Size = New System.Drawing.Size(80, 20)
        Me.lblSoukoCd_Title.Text = "倉庫"
        Me.lblSoukoCd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.Location = New System.Drawing.Point(100, 13)
        Me.txtSoukoCd.MaxLength = 10
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.Size = New System.Drawing.Size(100, 22)
        Me.txtSoukoCd.TabIndex = 1
        Me.txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.orgLabelNm1 = Me.lblSoukoNm
        '
        'lblSoukoNm
        '
        Me.lblSoukoNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSoukoNm.Location = New System.Drawing.Point(206, 13)
        Me.lblSoukoNm.Name = "lblSoukoNm"
        Me.lblSoukoNm.Size = New System.Drawing.Size(240, 22)
        Me.lblSoukoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDenYmd_Title
        '
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(20, 44)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(80, 20)
        Me.lblDenYmd_Title.Text = "棚卸日"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDenYmd
        '
        Me.txtDenYmd.Location = New System.Drawing.Point(100, 43)
        Me.txtDenYmd.MaxLength = 10
        Me.txtDenYmd.Name = "txtDenYmd"
        Me.txtDenYmd.Size = New System.Drawing.Size(100, 22)
        Me.txtDenYmd.TabIndex = 2
        '
        'lblDenYmd_Fmt
        '
        Me.lblDenYmd_Fmt.Location = New System.Drawing.Point(206, 44)
        Me.lblDenYmd_Fmt.Name = "lblDenYmd_Fmt"
        Me.lblDenYmd_Fmt.Size = New System.Drawing.Size(120, 20)
        Me.lblDenYmd_Fmt.Text = "(yyyy/MM/dd)"
        Me.lblDenYmd_Fmt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinCd_Title
        '
        Me.lblHinCd_Title.Location = New System.Drawing.Point(470, 14)
        Me.lblHinCd_Title.Name = "lblHinCd_Title"
        Me.lblHinCd_Title.Size = New System.Drawing.Size(70, 20)
        Me.lblHinCd_Title.Text = "商品"
        Me.lblHinCd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinCdFr
        '
        Me.txtHinCdFr.Location = New System.Drawing.Point(540, 13)
        Me.txtHinCdFr.MaxLength = 20
        Me.txtHinCdFr.Name = "txtHinCdFr"
        Me.txtHinCdFr.Size = New System.Drawing.Size(130, 22)
        Me.txtHinCdFr.TabIndex = 3
        Me.txtHinCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        '
        'lblHinCd_Kara
        '
        Me.lblHinCd_Kara.Location = New System.Drawing.Point(674, 14)
        Me.lblHinCd_Kara.Name = "lblHinCd_Kara"
        Me.lblHinCd_Kara.Size = New System.Drawing.Size(24, 20)
        Me.lblHinCd_Kara.Text = "～"
        Me.lblHinCd_Kara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinCdTo
        '
        Me.txtHinCdTo.Location = New System.Drawing.Point(700, 13)
        Me.txtHinCdTo.MaxLength = 20
        Me.txtHinCdTo.Name = "txtHinCdTo"
        Me.txtHinCdTo.Size = New System.Drawing.Size(130, 22)
        Me.txtHinCdTo.TabIndex = 4
        Me.txtHinCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        '
        'lblHinBnrCd_Title
        '
        Me.lblHinBnrCd_Title.Location = New System.Drawing.Point(470, 44)
        Me.lblHinBnrCd_Title.Name = "lblHinBnrCd_Title"
        Me.lblHinBnrCd_Title.Size = New System.Drawing.Size(70, 20)
        Me.lblHinBnrCd_Title.Text = "分類"
        Me.lblHinBnrCd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinBnrCd
        '
        Me.txtHinBnrCd.Location = New System.Drawing.Point(540, 43)
        Me.txtHinBnrCd.MaxLength = 10
        Me.txtHinBnrCd.Name = "txtHinBnrCd"
        Me.txtHinBnrCd.Size = New System.Drawing.Size(80, 22)
        Me.txtHinBnrCd.TabIndex = 5
        Me.txtHinBnrCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd.orgLabelNm1 = Me.lblHinBnrNm
        '
        'lblHinBnrNm
        '
        Me.lblHinBnrNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHinBnrNm.Location = New System.Drawing.Point(626, 43)
        Me.lblHinBnrNm.Name = "lblHinBnrNm"
        Me.lblHinBnrNm.Size = New System.Drawing.Size(204, 22)
        Me.lblHinBnrNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnHyoji
        '
        Me.btnHyoji.Location = New System.Drawing.Point(860, 26)
        Me.btnHyoji.Name = "btnHyoji"
        Me.btnHyoji.Size = New System.Drawing.Size(90, 30)
        Me.btnHyoji.TabIndex = 6
        Me.btnHyoji.Text = "表示"
        Me.btnHyoji.UseVisualStyleBackColor = True
        '
        'spdMain
        '
        Me.spdMain.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spdMain.Location = New System.Drawing.Point(12, 78)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain.Size = New System.Drawing.Size(1016, 494)
        Me.spdMain.TabIndex = 7
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        Me.spdMain_Sheet1.RowCount = 0
        Me.spdMain_Sheet1.ColumnCount = 11
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "商品コード"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "商品名"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "単位"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "帳簿数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "最終仕入単価"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "倉庫平均単価"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "棚卸評価法"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "評価単価"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "棚卸数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "棚卸金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "入力数"
        Me.spdMain_Sheet1.Columns.Get(0).Width = 100.0!
        Me.spdMain_Sheet1.Columns.Get(1).Width = 160.0!
        Me.spdMain_Sheet1.Columns.Get(2).Width = 50.0!
        Me.spdMain_Sheet1.Columns.Get(3).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(4).Width = 85.0!
        Me.spdMain_Sheet1.Columns.Get(5).Width = 85.0!
        Me.spdMain_Sheet1.Columns.Get(6).Width = 90.0!
        Me.spdMain_Sheet1.Columns.Get(7).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(8).Width = 70.0!
        Me.spdMain_Sheet1.Columns.Get(9).Width = 90.0!
        Me.spdMain_Sheet1.Columns.Get(10).Width = 70.0!
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.lblSoukoCd_Title)
        Me.pnl1.Controls.Add(Me.txtSoukoCd)
        Me.pnl1.Controls.Add(Me.lblSoukoNm)
        Me.pnl1.Controls.Add(Me.lblDenYmd_Title)
        Me.pnl1.Controls.Add(Me.txtDenYmd)
        Me.pnl1.Controls.Add(Me.lblDenYmd_Fmt)
        Me.pnl1.Controls.Add(Me.lblHinCd_Title)
        Me.pnl1.Controls.Add(Me.txtHinCdFr)
        Me.pnl1.Controls.Add(Me.lblHinCd_Kara)
        Me.pnl1.Controls.Add(Me.txtHinCdTo)
        Me.pnl1.Controls.Add(Me.lblHinBnrCd_Title)
        Me.pnl1.Controls.Add(Me.txtHinBnrCd)
        Me.pnl1.Controls.Add(Me.lblHinBnrNm)
        Me.pnl1.Controls.Add(Me.btnHyoji)
        Me.pnl1.Controls.Add(Me.spdMain)
        '
        'FRM_D51_001
        '
        Me.Name = "FRM_D51_001"
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
