Partial Class CustomerMasterForm
    Inherits FRM_COM01_001

    Friend WithEvents txtChuketKaisyuCd As Ctl_GcCdBox
    Friend WithEvents btnYoteiKakunin As Button
    Friend WithEvents txtYsn_t_gak As Ctl_GcColorNum
    Friend WithEvents txtYsn_r_gak As Ctl_GcColorNum
    Friend WithEvents Label31 As Label
    Friend WithEvents Label56 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents txtYsn_r_day As Ctl_GcColorDate
    Friend WithEvents txtYsn_t_day As Ctl_GcColorDate
    Friend WithEvents txtItiranYmd As Ctl_GcColorDate
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label57 As Label
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label58 As Label
    Friend WithEvents ParentAccountCheck As Ctl_ColorCheck
    Friend WithEvents lblKaisyuTudo As Label
    Friend WithEvents PerInvoiceCollectionCodeBox As Ctl_GcCdBox
    Friend WithEvents MinistryAuxText As Ctl_GcColorText
    Friend WithEvents lblDaijinHjo As Label
    Friend WithEvents txtItiranDaijinHjo As Ctl_GcColorText
    Friend WithEvents txtAdr3 As Ctl_GcColorText
    Friend WithEvents txtAdr4 As Ctl_GcColorText
    Friend WithEvents pnlGaikoku As Panel
    Friend WithEvents radGaikoku_No As Ctl_ColorRadio
    Friend WithEvents radGaikoku_Yes As Ctl_ColorRadio
    Friend WithEvents lblTukaCd_Title As Label
    Friend WithEvents txtTukaCd As Ctl_GcCdBox
    Friend WithEvents Label60 As Label
    Friend WithEvents txtGotantou As Ctl_GcColorText
    Friend WithEvents cboMitPrnFl As Ctl_GcColorCombo
    Friend WithEvents Label61 As Label
    Friend WithEvents txtTokskBnrCd5 As Ctl_GcCdBox
    Friend WithEvents lblTokskBnrNm5 As Label
    Friend WithEvents txtTokskBnrCd4 As Ctl_GcCdBox
    Friend WithEvents lblTokskBnrNm4 As Label
    Friend WithEvents txtTokskBnrCd3 As Ctl_GcCdBox
    Friend WithEvents lblTokskBnrNm3 As Label
    Friend WithEvents txtTokskBnrCd2 As Ctl_GcCdBox
    Friend WithEvents lblTokskBnrNm2 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents pnlItiranJoken As Panel
End Class
