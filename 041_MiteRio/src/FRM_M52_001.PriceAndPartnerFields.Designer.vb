Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents cboGenkaHou As Ctl_GcColorCombo
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtHgenTnkNuki As Ctl_GcColorNum
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtHsirTnkKomi As Ctl_GcColorNum
    Friend WithEvents txtUriTnk4_Komi As Ctl_GcColorNum
    Friend WithEvents txtUriTnk3_Komi As Ctl_GcColorNum
    Friend WithEvents txtUriTnk2_Komi As Ctl_GcColorNum
    Friend WithEvents txtUriTnk1_Komi As Ctl_GcColorNum
    Friend WithEvents txtHuriTnkKomi As Ctl_GcColorNum
    Friend WithEvents txtHsirTnkNuki As Ctl_GcColorNum
    Friend WithEvents txtUriTnk4_Nuki As Ctl_GcColorNum
    Friend WithEvents txtUriTnk3_Nuki As Ctl_GcColorNum
    Friend WithEvents txtUriTnk2_Nuki As Ctl_GcColorNum
    Friend WithEvents txtUriTnk1_Nuki As Ctl_GcColorNum
    Friend WithEvents txtHuriTnkNuki As Ctl_GcColorNum
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents txtSirskCd As Ctl_GcCdBox
    Friend WithEvents lblSirskRm As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtTaniJur As Ctl_GcColorNum
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents lblCnter As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
End Class
