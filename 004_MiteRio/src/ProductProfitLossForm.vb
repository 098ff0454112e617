' Partial designer half of a Windows Forms screen derived from FRM_COM01_001 that lays out a
' product profit-and-loss listing. The screen has paired from/to code boxes and date boxes with
' name labels, two Ctl_GcColorCombo selectors, a preview check, search and detail buttons, and one
' FpSpread grid holding two sheets. It also holds two VBReport8 CellReport components for Excel
' output. Constants give twelve template sheet names with matching column counts, plus shared row
' settings. Instance fields keep the layout in use, the report DataSets and the total structures.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ProductProfitLossForm
    Inherits FRM_COM01_001

#Region " Windows フォーム デザイナで生成されたコード "

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AggregationCombo As Ctl_GcColorCombo
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ProductNameFromLabel As System.Windows.Forms.Label
    Friend WithEvents txtHinCdFr As Ctl_GcCdBox
    Friend WithEvents txtKikanFr As Ctl_GcColorDate
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProductNameToLabel As System.Windows.Forms.Label
    Friend WithEvents txtHinCdTo As Ctl_GcCdBox
    Friend WithEvents txtKikanTo As Ctl_GcColorDate
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport8.CellReport
    Friend WithEvents XlsxReport2 As AdvanceSoftware.VBReport8.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents btnSyosai As Button
    Friend WithEvents btnSearch As Button
    ''' <summary>
    ''' The grid declares two SheetView objects; code that switches views must target the sheet that
    ''' is currently shown.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMain_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents DisplayCombo As Ctl_GcColorCombo
    Friend WithEvents Label6 As Label

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Child components are released only on an explicit Dispose (disposing True); components
        ' stays Nothing when the designer has added no components, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both branches so the form's own window handle and controls are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region "定数定義"
    ''' <summary>スタイル名定数（文字列）</summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>スタイル名定数（文字列右寄せ）</summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    ''' <summary>スタイル名定数（文字列中寄せ）</summary>
    Private Const C_STYLENAME_TEXT_CNTER As String = "styTextCnter"
    ''' <summary>スタイル名定数（通貨表示）</summary>
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    ''' <summary>スタイル名定数（候補率用スタイル）</summary>
    Private Const C_STYLENAME_SUR As String = "stySur"
    ''' <summary>スタイル名定数（字下げ用スタイル）</summary>
    Private Const C_STYLENAME_JUR As String = "styJur"
    ''' <summary>スタイル名定数（％用スタイル）</summary>
    Private Const C_STYLENAME_RITU As String = "styRitu"

    ''' <summary>売上代行パレット表示プログラムID</summary>
    Private Const C_URIDAI_PGID As String = "LZ12"
    ''' <summary>売上代行パレット表示プログラム実態名</summary>
    Private Const C_URIDAI_EXENAME As String = "SeldaFen_LZ12.exe"


    ''' <summary>
    ''' 【出力EXCELテンプレート名】
    ''' </summary>
    Private Const C_XLS_SHEET_NM_HIN As String = "商品損益一覧表_商品別"
    ''' <summary>
    ''' Sheet names come in product (商品別) and category (分類別) pairs, each as plain, 在庫以外, 2行, (営業),
    ''' (営業)在庫以外 and (営業)2行 variants, twelve names in all; renaming one must match the sheet in the
    ''' template workbook.
    ''' </summary>
    Private Const C_XLS_SHEET_NM_BNR As String = "商品損益一覧表_分類別"
    Private Const C_XLS_SHEET_NM_HIN_CHOKU As String = "商品損益一覧表_商品別在庫以外"
    Private Const C_XLS_SHEET_NM_BNR_CHOKU As String = "商品損益一覧表_分類別在庫以外"
    Private Const C_XLS_SHEET_NM_HIN_2 As String = "商品損益一覧表_商品別2行"
    Private Const C_XLS_SHEET_NM_BNR_2 As String = "商品損益一覧表_分類別2行"
    Private Const C_XLS_SHEET_NM_HIN_EIGYO As String = "商品損益一覧表_商品別(営業)"
    Private Const C_XLS_SHEET_NM_BNR_EIGYO As String = "商品損益一覧表_分類別(営業)"
    Private Const C_XLS_SHEET_NM_HIN_EIGYO_CHOKU As String = "商品損益一覧表_商品別(営業)在庫以外"
    Private Const C_XLS_SHEET_NM_BNR_EIGYO_CHOKU As String = "商品損益一覧表_分類別(営業)在庫以外"
    Private Const C_XLS_SHEET_NM_HIN_EIGYO_2 As String = "商品損益一覧表_商品別(営業)2行"
    Private Const C_XLS_SHEET_NM_BNR_EIGYO_2 As String = "商品損益一覧表_分類別(営業)2行"

    ''' <summary>
    ''' 【帳票印刷開始行】
    ''' </summary>
    Private Const C_DSN_START_ROW As Integer = 9
    ''' <summary>
    ''' 【帳票印刷行数】
    ''' </summary>
    Private Const C_DSN_ROWS As Integer = 1
    ''' <summary>
    ''' 【帳票印刷行数】
    ''' </summary>
    Private Const C_DSN_ROWS_2 As Integer = 2
    ''' <summary>
    ''' 【帳票印刷1ページ行数】
    ''' </summary>
    Private Const C_DSN_PAGEROW As Integer = 56

    ''' <summary>
    ''' 【帳票印刷列数】
    ''' </summary>
    Private Const C_DSN_COLS_HIN As Integer = 18
    ''' <summary>
    ''' Each count matches the sheet-name constant with the same suffix; in every pair the product
    ''' layout has one column more than the category layout (18/17, 12/11, 21/20), and the (営業)
    ''' counts equal their plain counterparts.
    ''' </summary>
    Private Const C_DSN_COLS_BNR As Integer = 17
    Private Const C_DSN_COLS_HIN_CHOKU As Integer = 12
    Private Const C_DSN_COLS_BNR_CHOKU As Integer = 11
    ''' <summary>
    ''' The 2行 layouts are the widest of all, at 21 and 20 columns.
    ''' </summary>
    Private Const C_DSN_COLS_HIN_2 As Integer = 21
    Private Const C_DSN_COLS_BNR_2 As Integer = 20
    Private Const C_DSN_COLS_HIN_EIGYO As Integer = 18
    Private Const C_DSN_COLS_BNR_EIGYO As Integer = 17
    Private Const C_DSN_COLS_HIN_EIGYO_CHOKU As Integer = 12
    Private Const C_DSN_COLS_BNR_EIGYO_CHOKU As Integer = 11
    Private Const C_DSN_COLS_HIN_EIGYO_2 As Integer = 21
    Private Const C_DSN_COLS_BNR_EIGYO_2 As Integer = 20

    ''' <summary>
    ''' The leading backslash lets this name be appended to a folder path that has no trailing
    ''' separator, so folder plus name gives one separator between them.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\SeldaFen_HenkanMacro.xlsm"
    ''' <summary>
    ''' Public macro name paired with the workbook file above; both constants are Public so other
    ''' code can read them.
    ''' </summary>
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"
#End Region

#Region "変数定義"
    Private m_mode As MyMode    ' 起動モード
    Private _dataSet As DataSet 'Excel帳票用DataSet
    Private t_ds As DataSet
    Private m_xlsOutRowCount As Integer  ' Excel出力行数格納用
    'Excel帳票出力
    Public m_ExcelTemplateNm As String  'Excel帳票テンプレート設定
    ''' <summary>
    ''' Unlike the layout constants, these are per-instance fields, so a single form can hold
    ''' whichever start row, row count, column count, page size and sheet name apply to the current
    ''' output.
    ''' </summary>
    Private m_Design_StartRow As Integer    '帳票設計の開始行
    Private m_Design_Rows As Integer   '帳票設計上の行数
    Private m_Design_Cols As Integer    '帳票設計上の列数
    Private m_Design_PageRow As Integer     '帳票設計上の1ページ内の行数
    Private m_Design_ShtNm As String    'シート名
    'データ格納
    Private _summaryTotals As KeiStruct  '1行目～3行目に当たる構造体
    Private _groupTotals As Kei2Struct  '1行目～3行目に当たる構造体
#End Region
End Class
