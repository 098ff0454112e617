Partial Class frmSysMenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LU11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LU30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LU07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU51 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU41 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU42 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU61 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU43 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU52 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LU22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 仕入管理帳票ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 在庫管理帳票ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LS11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LS30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LS33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS34 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_F51 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LZ01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LZ62 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LZ11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LZ12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LZ21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マニュアルToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_GyomuManual As System.Windows.Forms.ToolStripMenuItem
End Class
