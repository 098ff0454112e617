' Declares state for a Windows form partial class: text constants, string program IDs for its
' functions, and fields for panel widths, link labels, a public dataset and saved button geometry.
' No methods appear here, so each field keeps its language default until other parts of the class
' assign it.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms.ToolTip
Imports System.Web
Imports System.Runtime.Serialization.Formatters.Binary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSysMenu
    Inherits System.Windows.Forms.Form

    Private Const C_MSGBOX_TITLE As String = "メインメニュー"
    Private Const C_MSGBOX_PK_TITLE As String = "ふくろう販売管理"

    Private Const C_MODULE_NAME As String = "frmSysteMenu"

    '各処理のプログラムＩＤ
    Private Const C_PGID_YAYOI_SETTEI As String = "F21"
    ''' <summary>
    ''' Each SETTEI ID pairs with a SAKUSEI ID that shares its last digit, from F21 with C81 through
    ''' F24 with C84.
    ''' </summary>
    Private Const C_PGID_YAYOI_SAKUSEI As String = "C81"
    Private Const C_PGID_BUGYO_SETTEI As String = "F22"
    Private Const C_PGID_BUGYO_SAKUSEI As String = "C82"
    Private Const C_PGID_BUGYO_I_SETTEI As String = "F23"
    Private Const C_PGID_BUGYO_I_SAKUSEI As String = "C83"
    Private Const C_PGID_DAIJIN_SETTEI As String = "F24"
    Private Const C_PGID_DAIJIN_SAKUSEI As String = "C84"
    Private Const C_PGID_BtoB_JYU_INP As String = "F90"
    Private Const C_PGID_APPROVE As String = "F81"
    Private Const C_PGID_SYUKKA_KENPIN As String = "DL15"

    Private Const C_PGID_GENPIN_HYO As String = "ML71"

    Private Const C_PGID_KAISYA_SAKUSEI As String = "C01"

    Private Const C_PGID_DB_BACKUP As String = "F15"
    Private Const C_PGID_LICENSE As String = "C02"

    Private mstrPgid As String

    '見葉対応させる対象メニューＩＤ格納リスト

    Private C_npnlDocWidth As Integer
    Private C_npnlInfoWidth As Integer
    Private InfoLinkLabel As System.Windows.Forms.LinkLabel
    Public m_ds As Data.DataSet
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned or ReDim'd.
    ''' </summary>
    Private ApproveLinkLabel() As LinkLabel

    ''' <summary>
    ''' Size and Point are structures, so these start at zero width, height and coordinates.
    ''' </summary>
    Private m_btnSize_D71 As System.Drawing.Size
    Private m_btnSize_DL21 As System.Drawing.Size
    Private m_btnPoint_DL21 As System.Drawing.Point

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

End Class
