Partial Class SalesInputForm
    Inherits FRM_COM01_001

    Friend WithEvents txtTelNo As Ctl_GcColorText
    Friend WithEvents lblTelFaxNo_Title As System.Windows.Forms.Label
    Friend WithEvents HeaderDividerPanel7 As System.Windows.Forms.Panel
    Friend WithEvents txtTikuCd As Ctl_GcCdBox
    Friend WithEvents lblTiku_Title As System.Windows.Forms.Label
    Friend WithEvents ZoneNameLabel As System.Windows.Forms.Label
    Friend WithEvents txtTokskTno As Ctl_GcColorText
    Friend WithEvents lblTokskTno_Title As System.Windows.Forms.Label
    Friend WithEvents HeaderDividerPanel9 As System.Windows.Forms.Panel
    Friend WithEvents lblTekiyou_Title As System.Windows.Forms.Label
    Friend WithEvents txtTekiCd As Ctl_GcColorText
    Friend WithEvents txtTekiNm1 As Ctl_GcColorText
    Friend WithEvents txtTekiNm2 As Ctl_GcColorText
    Friend WithEvents btnMemo As System.Windows.Forms.Button
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents TotalsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents pnlBd_Total As System.Windows.Forms.Panel
    Friend WithEvents lblArariRitu As System.Windows.Forms.Label
    Friend WithEvents lblArariRitu_Title As System.Windows.Forms.Label
    Friend WithEvents lblArariGak As System.Windows.Forms.Label
    Friend WithEvents lblArariGak_Title As System.Windows.Forms.Label
    Friend WithEvents lblInpKinSum As System.Windows.Forms.Label
    Friend WithEvents lblInpKinSum_Title As System.Windows.Forms.Label
    Friend WithEvents lblZeiSum_Title As System.Windows.Forms.Label
    Friend WithEvents txtZeiSum As Ctl_GcColorNum
    Friend WithEvents TotalAmountLabel As System.Windows.Forms.Label
    Friend WithEvents lblGokeiKin_Title As System.Windows.Forms.Label
    Friend WithEvents bgwKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblKenmei_Title As System.Windows.Forms.Label
    Friend WithEvents txtKenmei As Ctl_GcColorText
    Friend WithEvents lblMode As Label
    Friend WithEvents GridContextMenu As ContextMenuStrip
    Friend WithEvents mnuRowIns As ToolStripMenuItem
    Friend WithEvents mnuRowUp As ToolStripMenuItem
    Friend WithEvents mnuRowDown As ToolStripMenuItem
    Friend WithEvents mnuHint As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
End Class
