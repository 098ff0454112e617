Partial Class SalesInputForm
    Inherits FRM_COM01_001

#Region "Windows フォーム デザイナーで必要です。"

    Friend WithEvents pnlBd_Spd As System.Windows.Forms.Panel
    Friend WithEvents txtEditorStr_Cd As Ctl_GcColorText
    Friend WithEvents cboEditor_Tani As Ctl_GcColorCombo
    Friend WithEvents cboEditor_Hinsyu As Ctl_GcColorCombo
    Friend WithEvents cboEditor_Denku As Ctl_GcColorCombo
    Friend WithEvents txtEditorYmd As Ctl_GcColorDate
    Friend WithEvents txtEditorNum As Ctl_GcColorNum
    Friend WithEvents txtEditorStr_Nm As Ctl_GcColorText
    Friend WithEvents SalesSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents bgwKick_WithWait As System.ComponentModel.BackgroundWorker
    Friend WithEvents PostedCheckBox As Ctl_ColorCheck
    Friend WithEvents OrderNoBox As Ctl_GcColorText
    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label
    Friend WithEvents cboEditor_Syukka As Ctl_GcColorCombo
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlGenkakeFl As System.Windows.Forms.Panel
    Friend WithEvents radGenkakeFl_Mae As Ctl_ColorRadio
    Friend WithEvents radGenkakeFl_Cash As Ctl_ColorRadio
    Friend WithEvents radGenkakeFl_Kake As Ctl_ColorRadio
    Friend WithEvents lblGenkakeFl_Title As System.Windows.Forms.Label
    Friend WithEvents cboTaxProcFl As Ctl_GcColorCombo

#End Region

End Class
