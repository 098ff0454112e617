Partial Class frmSysMenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItem_SousaManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_LornefenSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkLabel40 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel27 As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolStrip_LS20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents btnDL02 As System.Windows.Forms.Button
    Friend WithEvents btnD73 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel41 As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolStripMenuItem_FAQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemOpelog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSelfUserID As System.Windows.Forms.Label
End Class
