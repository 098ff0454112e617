' Declares the controls, fixed settings and shared state of a billing-statement (請求書) form that
' inherits from FRM_COM01_001, and this part of the class has no logic beyond cleanup. It provides
' date, check-box, radio-button, combo and code-box inputs, a FarPoint spread grid with two bulk
' buttons, and an XlsxReport1 report component. Sheet-name constants pick between the standard,
' copy, English and total statement layouts, while integer constants fix page and detail row
' counts. Four typSeiqInfo fields hold statement, slip and slip-detail values for use by the
' class's other parts.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Misc
Imports AdvanceSoftware.VBReport8.Document
Imports AdvanceSoftware.VBReport8.Viewer
Imports AdvanceSoftware.VBReport8.Shared

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is created only when non-visual parts are added, so it can be Nothing.
        ' disposing is False when the call comes from a finalizer, and managed objects must not be
        ' touched then.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's cleanup runs in every case, after the container, so its resources are
        ' freed even when there is no container.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents btnSyosai As Button
    Friend WithEvents btnSearch As Button
    ''' <summary>
    ''' Report engine component. The C_XLS_SHEET_NM_* constants below name the template sheets it
    ''' works with.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport8.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnAllChoose As Button
    Friend WithEvents btnAllCancel As Button
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    ''' <summary>
    ''' The sheet view displayed by spdBody, declared separately so code can refer to it directly.
    ''' </summary>
    Friend WithEvents spdBody_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents txtPreSimeDate As Ctl_GcColorText
    Friend WithEvents chkOnlyPreSimeToksk As Ctl_ColorCheck
    Friend WithEvents lblPreSimeDate As Label
    Friend WithEvents lblBillHakkoDate As Label
    Friend WithEvents lblSimeDate As Label
    Friend WithEvents txtHakkoYmd As Ctl_GcColorDate
    Friend WithEvents txtSimeDate As Ctl_GcColorDate
    Friend WithEvents pnlHakkoKbn As Panel
    Friend WithEvents rdoHakkoAll As Ctl_ColorRadio
    Friend WithEvents rdoHakkoYet As Ctl_ColorRadio
    Friend WithEvents rdoHakkoAlready As Ctl_ColorRadio
    Friend WithEvents lblHakkoKbn As Label
    Friend WithEvents cboSort As Ctl_GcColorCombo
    Friend WithEvents Label2 As Label
    Friend WithEvents lblJigyo As Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents lblSeqskRmFr As Label
    Friend WithEvents txtSeqskCdFr As Ctl_GcCdBox
    Friend WithEvents lblToksk As Label
    Friend WithEvents cboNyukinGrpKbn As Ctl_GcColorCombo
    Friend WithEvents Label75 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents chkInsatuOn_Hikae As Ctl_ColorCheck
    Friend WithEvents chkInsatuOn_Sei As Ctl_ColorCheck
    Friend WithEvents chkGokeiSeiqsyo As Ctl_ColorCheck

#Region "定数宣言"

    Private Const C_GAMEN_NAME As String = "請求書"

    ''' <summary>
    ''' Styles are looked up by these strings, so each value must stay distinct, and renaming one
    ''' means changing every place the name is used.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"

    ''' <summary>請求書(請求書)の帳票エンジン用シート名称</summary>
    Private Const C_XLS_SHEET_NM_SEI As String = "請求書"
    ''' <summary>請求書(控)の帳票エンジン用シート名称</summary>
    Private Const C_XLS_SHEET_NM_HIKAE As String = "請求書_控"
    ''' <summary>Billing Statement(請求書)の帳票エンジン用シート名称</summary>
    Private Const C_XLS_SHEET_NM_EIGO As String = "Billing Statement"
    ''' <summary>合計請求書(請求書)の帳票エンジン用シート名称</summary>
    Private Const C_XLS_SHEET_NM_GOKEI_SEI As String = "合計請求書"
    ''' <summary>合計請求書(控)の帳票エンジン用シート名称</summary>
    Private Const C_XLS_SHEET_NM_GOKEI_HIKAE As String = "合計請求書_控"
    ''' <summary>データの出力単位(印刷ページ数)</summary>
    Private Const C_DSN_PAGEROW As Integer = 81
    ''' <summary>データの出力(明細数)</summary>
    Private Const C_DSN_MEISAI_CNT As Integer = 29
    ''' <summary>データの出力(明細数)</summary>
    Private Const C_DSN_MEISAI_CNT_GOKEI_SEQ As Integer = 19
    ''' <summary>データの出力に必要な行数</summary>
    Private Const C_GYOSU As Integer = 2
    ''' <summary>請求書(合計)の設定必要行数(行連結)</summary>
    Private Const C_GYOSU_GOKEI_SEQ As Integer = 3
    ''' <summary>帳票テンプレートエキスポート時の書式ファイル標準ファイル名称</summary>
    Private Const C_EXP_FMT_FILE_NM As String = "\wk_請求書ExpFmt.txt"
    ''' <summary>帳票テンプレートエキスポート時のデータファイル標準ファイル名称</summary>
    Private Const C_EXP_DATA_FILE_NM As String = "\wk_請求書ExpData.txt"
    ''' <summary>EXCEL・CSV出力のデフォルトファイル名</summary>
    Private Const C_CSV_FILE_NM As String = "\請求書.csv"

#End Region

#Region "メンバー定義"

    ''' <summary>
    ''' Form-wide state kept between events. m_drSeqsk holds a single DataRow, so it refers to one
    ''' record at a time rather than to a table.
    ''' </summary>
    Private m_mode As MyMode
    Private m_nowDocNm As String
    Private m_drSeqsk As DataRow

    ''' <summary>請求書情報項目の集まり</summary>
    ''' <remarks>キー情報だけ入ったやつとか、請求書と帳票の差異を吸収したい場合</remarks>
    Dim m_SeiqNow As typSeiqInfo

    ''' <summary>請求書情報項目の集まり</summary>
    ''' <remarks>必要項目を全て設定して使用したい場合</remarks>
    Dim m_SeiqInfo As typSeiqInfo

    ''' <summary>伝票情報項目の集まり</summary>
    Dim m_SeiqDen As typSeiqInfo

    ''' <summary>伝票明細情報項目の集まり</summary>
    Dim m_SeiqDenMei As typSeiqInfo

#End Region

    ''' <summary>ExcelのテンプレートSheetName</summary>
    Public m_ExcelTemplateNm As String

End Class
