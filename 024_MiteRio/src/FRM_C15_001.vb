<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed objects are released only when called through Dispose(); on the finalizer path
        ' they may already be gone. components stays Nothing when the designer adds no component
        ' that needs it.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container disposes the components that were added to it, so they need
            ' no separate Dispose calls here.
            components.Dispose()
        End If
        ' This always runs, on both paths and last, so the base form FRM_COM01_001 releases its
        ' own resources after this form's components.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are WithEvents fields, so handlers bound with Handles follow whatever object is
    ''' assigned here. Assigning a new instance at run time moves the handlers to it, and assigning
    ''' Nothing detaches them.
    ''' </summary>
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    ''' <summary>
    ''' BackgroundWorker runs its DoWork handler on a thread-pool thread, so that handler must not
    ''' touch the controls declared here directly. ProgressChanged and RunWorkerCompleted are raised
    ''' back on the UI thread when the worker is started from it, which makes them the place for UI
    ''' updates.
    ''' </summary>
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlSentaku As Panel
    ''' <summary>
    ''' RadioButtons that share a parent container check and uncheck each other automatically.
    ''' Whether RadioButton1, RadioButton2 and RadioButton3 exclude one another therefore depends on
    ''' the parent each one is added to.
    ''' </summary>
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    ''' <summary>
    ''' An FpSpread is only the host control. The cells, rows, columns and styles live in its
    ''' SheetView, spdMain_Sheet1, so cell reads and writes go through the sheet rather than through
    ''' spdMain.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtDummy As Ctl_GcColorText
    Friend WithEvents cboItiranCombo As Ctl_GcColorCombo
    Friend WithEvents txtItiranDate As Ctl_GcColorDate
    Friend WithEvents txtItiranNum As Ctl_GcColorNum
    Friend WithEvents txtItiranStr As Ctl_GcColorText
    Friend WithEvents pnlDefault As Panel
    Friend WithEvents pnlKaikei As Panel
    Friend WithEvents lblTitleKAIKEI_SOFT As Label
    Friend WithEvents cboKAIKEI_SOFT As Ctl_GcColorCombo
    Friend WithEvents lblTitleSIWAKE_BMN As Label
    Friend WithEvents cboSIWAKE_BMN As Ctl_GcColorCombo
    Friend WithEvents lblTitleTENKIKYOKA_KBN As Label
    Friend WithEvents lblTitleAKAKUROTENKI_KBN As Label
    Friend WithEvents cboTENKIKYOKA_KBN As Ctl_GcColorCombo
    Friend WithEvents cboAKAKUROTENKI_KBN As Ctl_GcColorCombo
    Friend WithEvents grpBugyo As GroupBox
    Friend WithEvents lblKAIKEI_SOFT As Label
    Friend WithEvents lblTENKIKYOKA_KBN As Label
    Friend WithEvents lblAKAKUROTENKI_KBN As Label
    Friend WithEvents lblSIWAKE_BMN As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtItiranMstCd As Ctl_GcCdBox
    Friend WithEvents pnlHyoji As Panel
    Friend WithEvents spdHyoji As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdHyoji_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents RadioButton3 As RadioButton
    ''' <summary>
    ''' FpSpread1 and SheetView1 form a second host and sheet pair of the same kind as spdMain.
    ''' Changes to one spread's sheet do not reach the others.
    ''' </summary>
    Friend WithEvents FpSpread1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents SheetView1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtBUGYO_I_KETA_KMK_CD As Ctl_GcColorNum
    Friend WithEvents SpinButton2 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents lblBUGYO_I_KETA_KMK_CD As Label
    Friend WithEvents lblTitleBUGYO_I_KETA_KMK_CD As Label
    Friend WithEvents txtBUGYO_21_WAREKI_HOSEI As Ctl_GcColorNum
    Friend WithEvents SpinButton1 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents lblBUGYO_21_WAREKI_HOSEI As Label
    Friend WithEvents lblTitleBUGYO_21_WAREKI_HOSEI As Label
    Friend WithEvents txtBUGYO_I_KETA_DENNO As Ctl_GcColorNum
    Friend WithEvents SpinButton6 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents lblBUGYO_I_KETA_DENNO As Label
    Friend WithEvents lblTitleBUGYO_I_KETA_DENNO As Label
    Friend WithEvents txtBUGYO_I_KETA_TORSK_CD As Ctl_GcColorNum
    Friend WithEvents SpinButton5 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents lblBUGYO_I_KETA_TORSK_CD As Label
    Friend WithEvents lblTitleBUGYO_I_KETA_TORSK_CD As Label
    Friend WithEvents txtBUGYO_I_KETA_BMN_CD As Ctl_GcColorNum
    Friend WithEvents SpinButton4 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents lblBUGYO_I_KETA_BMN_CD As Label
    Friend WithEvents lblTitleBUGYO_I_KETA_BMN_CD As Label
    Friend WithEvents txtBUGYO_I_KETA_HJO_CD As Ctl_GcColorNum
    Friend WithEvents SpinButton3 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents lblBUGYO_I_KETA_HJO_CD As Label
    Friend WithEvents lblTitleBUGYO_I_KETA_HJO_CD As Label
    Friend WithEvents pnlBugyoI As Panel
    Friend WithEvents pnlBugyo21 As Panel
    Friend WithEvents cboBTOB_OPTION As Ctl_GcColorCombo
    Friend WithEvents cboMIHARAI_OPTION As Ctl_GcColorCombo
    Friend WithEvents lblTitleBTOB_OPTION As Label
    Friend WithEvents lblTitleMIHARAI_OPTION As Label
    Friend WithEvents cboSYOUNIN_OPTION As Ctl_GcColorCombo
    Friend WithEvents lblTitleSYOUNIN_OPTION As Label
    Friend WithEvents lblSYOUNIN_OPTION As Label
    Friend WithEvents lblBTOB_OPTION As Label
    Friend WithEvents lblMIHARAI_OPTION As Label
    Friend WithEvents lblGAIKOKU_RIYO As Label
    Friend WithEvents cboGAIKOKU_RIYO As Ctl_GcColorCombo
    Friend WithEvents lblTitleGAIKOKU_RIYO As Label
    Friend WithEvents pnlSetumei As Panel
    Friend WithEvents lblSetumei As Label
    Friend WithEvents lblFB_HIKI_NYUKIN_OPTION As Label
    Friend WithEvents cboFB_HIKI_NYUKIN_OPTION As Ctl_GcColorCombo
    Friend WithEvents lblTitleFB_HIKI_NYUKIN_OPTION As Label
    Friend WithEvents lblTitleFAQ_UserId As Label
    Friend WithEvents lblTitleFAQ_Url As Label
    Friend WithEvents lblTitleFAQ_VerNo As Label
    Friend WithEvents txtFAQ_UserId As Ctl_GcColorText
    Friend WithEvents txtFAQ_VerNo As Ctl_GcColorText
    ''' <summary>
    ''' A LinkLabel does nothing when clicked unless a LinkClicked handler acts on it. Because the
    ''' field is WithEvents, such a handler can be bound with Handles.
    ''' </summary>
    Friend WithEvents lblFAQ_Url As LinkLabel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents txtOpelogSaveMo As Ctl_GcColorText
    Friend WithEvents lblTitleOpelogSaveMo As Label
    Friend WithEvents lblOpelogSaveMo As Label

    '----------------------------------------------------------------------------
    ' 定数宣言
    '----------------------------------------------------------------------------
    Private Const C_STYLENAME_TEXT As String = "styText"

    '----------------------------------------------------------------------------
    ' モジュール変数宣言
    '----------------------------------------------------------------------------
    Private m_mode As MyMode

    ''' <summary>
    ''' These Integer fields start at 0 and hold that value until a method assigns them. Code that
    ''' reads them before any assignment sees row 0 and column 0, not an "unset" marker.
    ''' </summary>
    Private m_curRow As Integer     ' 現在処理中の行
    Private m_curCol As Integer     ' 現在処理中の列
    ''' <summary>
    ''' This field holds only a reference to a control and starts as Nothing. Every use must check
    ''' for Nothing, and it keeps pointing at the same control until it is reassigned.
    ''' </summary>
    Private m_curEditor As Control ' 現在編集中のコントロールを保持する

#Region "コンボボックス取得用変数"
    ''' <summary>
    ''' Dim at class level makes these Private fields, shared by every method of this form. They
    ''' stay Nothing until assigned.
    ''' </summary>
    Dim cnnBugyo As Com01
    ''' <summary>
    ''' cnnDaijin follows the same rule as cnnBugyo: it is Nothing until a method of this form
    ''' assigns it. Both fields can be set independently of each other.
    ''' </summary>
    Dim cnnDaijin As Com01
#End Region

    ''' <summary>
    ''' This Boolean starts as False until a method of this form sets it, so any check made before
    ''' that sees False.
    ''' </summary>
    Private m_chkKaikeiSoft As Boolean

End Class
