' Designer-side part of a form class: it disposes the form's component container and declares the
' form's controls as WithEvents fields. The controls are panels, buttons, a spreadsheet grid with
' its sheet view, number entry boxes with drop-down buttons, two background workers and a shortcut
' component. It also holds constants for the screen name and grid style names, fields for several
' slip classes and a target value, and a small sleep helper.
Imports System.Drawing.Text
Imports FarPoint.Win.Spread.CellType
Imports System.Security.Cryptography
Imports FarPoint.Win.Spread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_FK28_MEISAICOPY
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose (disposing is True) and only when
        ' the designer created one, so forms without components do not hit a null reference.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases, so the form and its controls are released even when no
        ' container exists.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tlpFoot As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents pnl1 As System.Windows.Forms.Panel
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnNone As System.Windows.Forms.Button
    ''' <summary>
    ''' WithEvents on both workers lets Handles clauses elsewhere in the class bind to their events.
    ''' </summary>
    Friend WithEvents SearchWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwKick As System.ComponentModel.BackgroundWorker
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlSelect As System.Windows.Forms.Panel
    Friend WithEvents pnlJoken As System.Windows.Forms.Panel
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    ''' <summary>
    ''' The grid control is kept apart from its sheet view field, which holds the rows and cells.
    ''' </summary>
    Friend WithEvents DetailSpread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents LblMit_Title As System.Windows.Forms.Label
    Friend WithEvents OrderNoBox As Ctl_GcColorText
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents LblJyu_Title As System.Windows.Forms.Label
    Friend WithEvents txtUriNo As Ctl_GcColorText
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSirNo As Ctl_GcColorText
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHtuNo As Ctl_GcColorText
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents LblUri_Title As System.Windows.Forms.Label
    Friend WithEvents LblSir_Title As System.Windows.Forms.Label
    Friend WithEvents LblHtu_Title As System.Windows.Forms.Label
    Friend WithEvents lblToriskNm As System.Windows.Forms.Label
    Friend WithEvents lblTorisk_Title As System.Windows.Forms.Label
    Friend WithEvents txtMitNo As Ctl_GcColorText
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton

    ''' <summary>
    ''' Holds the screen name as a fixed Japanese string.
    ''' </summary>
    Private Const C_GAMEN_NAME As String = "他伝票から明細コピー"

#Region "定数"

    'スプレッド
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5        '画面最小列幅

    ''' <summary>
    ''' Each constant is a distinct key for a named grid style, so two styles never share a key.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"                    'テキスト用スタイル名
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"         '右寄せテキスト用スタイル名
    Private Const C_STYLENAME_TEXT_MID As String = "styTextCnter"           '中央寄せテキスト用スタイル名
    Private Const C_STYLENAME_KIN As String = "styKin"                      '金額用スタイル名
    Private Const C_STYLENAME_INTEGER As String = "styNum"                  '整数用スタイル名
    Private Const C_STYLENAME_SUR As String = "stySur"                      '数量用スタイル名
    Private Const C_STYLENAME_TANKA As String = "styTanka"                  '単価用スタイル名
    Private Const C_STYLENAME_GAI_TANKA As String = "styGaiTanka"           '外貨単価用スタイル名
    Private Const C_STYLENAME_GAI_KIN As String = "styGaiKin"               '外貨金額用スタイル名

#End Region

#Region "メンバー"
    ''' <summary>
    ''' Each slip kind has its own class instance field.
    ''' </summary>
    Private _mitClass As CLS_D01_Mit
    Private _jyuClass As CLS_D06_Jyu
    Private m_clsUri As CLS_D11_Uri
    Private _htuClass As CLS_D21_Htu
    Private _sirClass As CLS_D31_Sir

    Private m_Target As typTarget

#End Region

    ''' <summary>
    ''' Blocks the calling thread for the given milliseconds. A value of 0 gives up the rest of the
    ''' time slice, -1 waits forever, and any other negative value raises
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub

End Class
