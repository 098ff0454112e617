Partial Class SalesInputForm
    Inherits FRM_COM01_001

    Friend WithEvents txtHaitYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblHaitYmd As System.Windows.Forms.Label
    Friend WithEvents FaxBox As MiteRio.Ctl_GcColorText
    Friend WithEvents pnlHdLine_6 As System.Windows.Forms.Panel
    Friend WithEvents txtBusyoNm As MiteRio.Ctl_GcColorText
    Friend WithEvents txtBusyoCd As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblBusyo_Title As System.Windows.Forms.Label
    Friend WithEvents pnlHdLine_8 As System.Windows.Forms.Panel
    Friend WithEvents lblRate_Tani As System.Windows.Forms.Label
    Friend WithEvents txtRate As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblRate_Title As System.Windows.Forms.Label
    Friend WithEvents CurrencyCombo As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboVesselNameTitle As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblTuka_Title As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblShipVia_Title As System.Windows.Forms.Label
    Friend WithEvents txtTokskNm2 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtTokskNm1 As MiteRio.Ctl_GcColorText
    Friend WithEvents bgwKick_NoWait As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboEditor_Kazei As MiteRio.Ctl_GcColorCombo
    Friend WithEvents pnlHdLine_5 As System.Windows.Forms.Panel
    Friend WithEvents lblNounyuGotantou_Sama As System.Windows.Forms.Label
    Friend WithEvents txtNounyuGotantou As MiteRio.Ctl_GcColorText
    Friend WithEvents lblNounyuGotantou_Title As System.Windows.Forms.Label
    Friend WithEvents txtAdr4 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtAdr3 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblGotantou_Sama As System.Windows.Forms.Label
End Class
