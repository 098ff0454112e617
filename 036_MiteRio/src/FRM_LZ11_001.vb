' Declares the controls and fixed settings of a search-and-report form derived from FRM_COM01_001.
' Its inputs are code and date ranges, two combos, a preview check box and six category code
' boxes, each with a name label. A FarPoint Spread grid and a VBReport cell report component
' complete the form. Dispose releases the designer's component container before the base form
' disposes. Constants fix grid style names, two report sheet names and the report layout, while
' fields hold the search DataSet, output counters and layout values for run time.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports MiteRio.CommonConst

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LZ11_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Nothing check allows for a form whose designer created no container, and disposing
        ' is True only on an explicit Dispose, so managed components are not touched during
        ' finalisation.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is True, so the inherited form always
        ' releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboTyohyo As Ctl_GcColorCombo
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblHinRmFr As System.Windows.Forms.Label
    Friend WithEvents txtHinCdFr As Ctl_GcCdBox
    Friend WithEvents txtKikanFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblTokskRmTo As System.Windows.Forms.Label
    Friend WithEvents txtHinCdTo As Ctl_GcCdBox
    Friend WithEvents txtKikanTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label6 As Label
    Friend WithEvents cboHinNarabi As Ctl_GcColorCombo
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport8.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label8 As Label
    Friend WithEvents lblBnrNm1 As Label
    Friend WithEvents txtBnrCd1 As Ctl_GcCdBox
    Friend WithEvents lblBnrNm6 As Label
    Friend WithEvents lblBnrNm5 As Label
    Friend WithEvents lblBnrNm4 As Label
    Friend WithEvents lblBnrNm3 As Label
    Friend WithEvents lblBnrNm2 As Label
    Friend WithEvents txtBnrCd6 As Ctl_GcCdBox
    Friend WithEvents txtBnrCd5 As Ctl_GcCdBox
    Friend WithEvents txtBnrCd4 As Ctl_GcCdBox
    Friend WithEvents txtBnrCd3 As Ctl_GcCdBox
    Friend WithEvents txtBnrCd2 As Ctl_GcCdBox

#Region "定数宣言"
    'スプレッドシートスタイル定義
    Private Const C_STYLENAME_TEXT As String = "styText"                                '文字
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"                     '右詰文字
    Private Const C_STYLENAME_SUR As String = "stySur"                                  'スラッシュ
    Private Const C_STYLENAME_TANKA As String = "styTanka"                              '単価
    Private Const C_STYLENAME_INTEGER As String = "styInteger"                          '数値

    '品名マスタメンテ
    Private Const C_HINDAI_PGID As String = "LZ12"

    Private Const C_XLS_SHEET_NM As String = "商品在庫一覧表"
    Private Const C_XLS_SHEET_NM_USECASE As String = "商品在庫一覧表_ケース使用"

    '帳票出力設計上の設定値---------------------------------
    '明細開始行（データのみ）
    Private Const C_DSN_START_ROW As Integer = 9
    '明細行数（データのみ）
    Private Const C_DSN_ROWS As Integer = 1
    ''' <summary>
    ''' Each detail item takes one sheet row normally and two under the case layout, so 10 items
    ''' fill 10 rows in one layout and 20 rows in the other.
    ''' </summary>
    Private Const C_DSN_ROWS_USECASE As Integer = 2
    '明細列数
    Private Const C_DSN_COLS As Integer = 13
    '１ページあたり行数
    Private Const C_DSN_PAGEROW As Integer = 47
    'Excel出力用コードの場所
    ''' <summary>
    ''' Must name a macro present in the workbook given by C_XLS_CONVERT_FILENM.
    ''' </summary>
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"
#End Region 'end of 定数宣言

#Region "変数宣言"
    Dim m_mode As MyMode                       '処理モード

    '検索処理結果
    Dim m_ds As DataSet

    '在庫メンテ対象送信項目
    Dim m_nKyokaKbn_Zaidai As Integer
    Dim m_exePath_Zaidai As String

    '印刷条件出力用
    '出力ページ数カウント
    Dim m_outPageCount As Integer

    ''' <summary>
    ''' Row count of the Excel output, kept apart from the page counter above it.
    ''' </summary>
    Dim m_xlsOutRowCount As Integer

    ''' <summary>
    ''' Public, so code outside this class can read or set which template name is used.
    ''' </summary>
    Public m_ExcelTemplateNm As String

    '帳票設計値
    '明細開始行（データのみ）
    Dim m_Design_StartRow As Integer
    '明細行数（データのみ）
    Dim m_Design_Rows As Integer
    '明細列数
    Dim m_Design_Cols As Integer
    'ページ行数
    Dim m_Design_PageRow As Integer
    '帳票設計時のシート名
    Dim m_Design_ShtNm As String

#End Region
End Class
