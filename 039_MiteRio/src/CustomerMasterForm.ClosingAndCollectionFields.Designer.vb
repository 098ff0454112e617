Partial Class CustomerMasterForm
    Inherits FRM_COM01_001

    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents radSimeTuki As Ctl_ColorRadio
    Friend WithEvents radSimeSyu As Ctl_ColorRadio
	Friend WithEvents radSimeTudo As Ctl_ColorRadio
	Friend WithEvents radSearchKm As Ctl_ColorRadio
	Friend WithEvents radSearchCd As Ctl_ColorRadio
	Friend WithEvents radSearchNm As Ctl_ColorRadio
	Friend WithEvents Label32 As System.Windows.Forms.Label
	Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboKeisyoNm As Ctl_GcColorCombo
    Friend WithEvents cboItiranKeisyoNm As Ctl_GcColorCombo
    Friend WithEvents lblCnter As System.Windows.Forms.Label
    Friend WithEvents cboChuketM As Ctl_GcColorCombo
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents cboChuketD As Ctl_GcColorCombo
    Friend WithEvents cboHonketD As Ctl_GcColorCombo
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents cboHonketM As Ctl_GcColorCombo
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents txtItiranYayoiHjo As Ctl_GcColorText
    Friend WithEvents txtBugyoTorisk As Ctl_GcColorText
    Friend WithEvents lblBugyoTorisk As System.Windows.Forms.Label
    Friend WithEvents txtItiranBugyoTorisk As Ctl_GcColorText
    Friend WithEvents txtKaisyuCd1 As Ctl_GcCdBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents txtSousaiSirskCd As Ctl_GcCdBox
    Friend WithEvents lblSousaiSirskRm As System.Windows.Forms.Label
    Friend WithEvents txtKaisyuCd3 As Ctl_GcCdBox
    Friend WithEvents txtKaisyuCd2 As Ctl_GcCdBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents txtHonketKaisyuCd As Ctl_GcCdBox
End Class
