' Holds the declarations half of the sales entry form: the controls it shows, the constants it
' uses when it launches related screens, and the state kept while a slip is edited. The form
' inherits its common screen behaviour from FRM_COM01_001 and takes spread and Excel helpers
' through the imported namespaces. Header values are kept twice, as a before-edit and an
' after-edit structure of the same type, and master, tax, unit and stock-check data sit in arrays
' next to them. Background work is described by structures passed to a BackgroundWorker, and the
' AfterBgwKousin and AfterBgwKick events let other code run after that work ends. The only method
' is a thin wrapper over Thread.Sleep.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Imports MiteRio.SpdComm2.Excel

''' <summary>
''' 売上入力画面
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Container field of the kind the Windows Forms designer declares, kept separate from the
    ''' control fields below.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in other parts of this partial class attach to this control's
    ''' events through Handles clauses.
    ''' </summary>
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev

    ''' <summary>
    ''' From here on, controls are declared Friend WithEvents so code in the same assembly can reach
    ''' them and handlers can bind by name; key, header and address fields use the project's
    ''' Ctl_GcColorText and Ctl_GcColorDate wrappers rather than plain text boxes.
    ''' </summary>
    Friend WithEvents grpKey As System.Windows.Forms.GroupBox
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblDenNo_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenNo As MiteRio.Ctl_GcColorText
    Friend WithEvents lblToksk_Title As System.Windows.Forms.Label
    Friend WithEvents lblZeiKbn_Title As System.Windows.Forms.Label
    Friend WithEvents HeaderGroup As System.Windows.Forms.GroupBox
    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents HeaderLinePanel As System.Windows.Forms.Panel
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtSimeYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblSimeYmd_Title As System.Windows.Forms.Label
    Friend WithEvents pnlHdLine_2 As System.Windows.Forms.Panel
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents lblTanto_Title As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As MiteRio.Ctl_GcColorText
    Friend WithEvents txtTanCd As MiteRio.Ctl_GcColorText
    Friend WithEvents lblJigyouRm As System.Windows.Forms.Label
    Friend WithEvents lblJigyou_Title As System.Windows.Forms.Label
    Friend WithEvents pnlHdLine_3 As System.Windows.Forms.Panel
    Friend WithEvents txtNounyuCd As MiteRio.Ctl_GcColorText
    Friend WithEvents lblNounyu_Title As System.Windows.Forms.Label
    Friend WithEvents pnlHdLine_4 As System.Windows.Forms.Panel
    Friend WithEvents txtNounyuNm1 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtAdr2 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtAdr1 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblAdr_Title As System.Windows.Forms.Label
    Friend WithEvents txtNounyuNm2 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtPostNo As MiteRio.Ctl_GcColorText
    '請求額計
    '消費税計
    '合計額
    Friend WithEvents txtGotantou As MiteRio.Ctl_GcColorText
    ''' <summary>
    ''' Later controls name their types without a namespace, which works only through the Imports at
    ''' the top of the file and the project's default imports.
    ''' </summary>
    Friend WithEvents lblGotantou_Title As Label
    Friend WithEvents lblVessel As Label
    Friend WithEvents lblShipVia As Label
    Friend WithEvents btnVessel As Button
    Friend WithEvents btnShipVia As Button
    Friend WithEvents TotalForeignLabel As Label
    Friend WithEvents lblGokeiGaika_Title As Label
    Friend WithEvents mnuMultiRowIns As ToolStripMenuItem
    Friend WithEvents mnuAllRowDel As ToolStripMenuItem
    Friend WithEvents chkSokuden_Uri As Ctl_ColorCheck
    Friend WithEvents chkSokuden_KenpinList As Ctl_ColorCheck
    Friend WithEvents MobileShipmentCheck As Ctl_ColorCheck
    Friend WithEvents lblSyuKen_Title As Label
    Friend WithEvents mnuAnotherDenMeisaiCopy As ToolStripMenuItem
    Friend WithEvents pnlSokuden As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents pnlApprove As Panel
    Friend WithEvents radApproval_Back As Ctl_ColorRadio
    Friend WithEvents radApproval_Save As Ctl_ColorRadio
    Friend WithEvents radApproval_Approve As Ctl_ColorRadio
    Friend WithEvents radApproval_Request As Ctl_ColorRadio
    Friend WithEvents Label1 As Label
    Friend WithEvents lblApprovalFl_Nm As Label
    Friend WithEvents lblDenpyoInfo As Label
    Friend WithEvents lblMemo As Label
    Friend WithEvents lblDenpyoSyu As Label

#Region "定数"

    ''' <summary>売上明細のスプレッド</summary>
    ''' <remarks>１伝票の中で表示するＳＰの行数</remarks>
    Const C_SPD_DANSUU_ONELINE As Integer = 2

    ''' <summary>他画面起動時に渡されるPGID : 仕入入力</summary>
    Const C_SIRINP_PGID As String = "D31"
    ''' <summary>
    ''' Executable name that goes with the C_SIRINP_PGID program ID just above; a change to one
    ''' needs a matching change to the other.
    ''' </summary>
    Const C_SIRINP_EXENAME As String = "FkHb_D31.exe"
    ''' <summary>他画面起動時に渡されるPGID : 受渡伝票検索</summary>
    Const C_JYUDSP_PGID As String = "D06S"

    '仕入登録形態（有、無）の内部値
    Const C_SIRUMU_TXT_ARI As String = "有"
    Const C_SIRUMU_TXT_NASI As String = ""

    'SPDスタイル

#End Region

#Region "メンバー変数定義"

    ''' <summary>
    ''' Layout and state for the spread grid, held in the structure type that the SpdComm2 helper
    ''' module defines.
    ''' </summary>
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

    ''' <summary>
    ''' Kept as a plain Control so it can refer to an editor of any type.
    ''' </summary>
    Private m_curEditor As Control              'カレントコントロール

    Private m_Mode As MyMode                    'モード

    Private m_Kengen As typKengen               '権限
    Private m_GamenKyoka As typGamenKyoka       '画面許可情報

    ''' <summary>
    ''' Structure of the form's own typTarget type, one instance kept for the life of the form.
    ''' </summary>
    Private m_Target As typTarget

    '起動元画面の識別番号

    '***************************************************************************
    '<<承認処理で使用>>承認済か否かでスキップ処理を行うか判定する
    '***************************************************************************

#Region "他画面起動許可区分"

    Private m_nKyokaKbn_TokMst As Integer    '得意先マスタ         (0:起動不能 1:起動可 2:自動補完機能あり)
    Private m_nKyokaKbn_HinMst As Integer    '商品マスタ           (0:起動不能 1:起動可 2:自動補完機能あり)
    Private m_nKyokaKbn_SirInp As Integer      '仕入入力             (0:起動不能 1:起動可 2:自動補完機能あり)
    Private m_nKyokaKbn_NhnLst As Integer      '納品書リスト         (0:起動不能 1:起動可 2:自動補完機能あり)
    Private m_nKyokaKbn_GaiLstUri As Integer   '外貨売上分析リスト   (0:起動不能 1:起動可 2:自動補完機能あり)
    Private m_nKyokaKbn_JyuDsp As Integer      '受渡伝票検索(0:起動不能 1:起動可 2:自動補完機能あり)

#End Region

#Region "売上伝票クラス"

    '売上クラス
    Private m_clsUri As CLS_D11_Uri

    '(参照用）受渡クラス
    Private _orderRecord As CLS_D06_Jyu

    '(参照用）得意先クラス
    Private m_clsToksk As CLS_M32_Toksk

    '(参照用）回収クラス
    Private m_clsKaisyu As CLS_M23_Kaisyu

    '変更前、変更後のヘッダー部分構造体
    Private m_UriOld As CLS_D11_Uri.gtypUriHd
    ''' <summary>
    ''' Old and new headers share one structure type, so they can be compared member by member.
    ''' </summary>
    Private m_UriNew As CLS_D11_Uri.gtypUriHd

    'データ取得用構造体

    '得意先・請求先情報構造体
    Private m_Toksk As CLS_M32_Toksk.gtypToksk
    ''' <summary>
    ''' The second party is held in the same customer-record structure as m_Toksk, so both can be
    ''' filled and read the same way.
    ''' </summary>
    Private m_Seqsk As CLS_M32_Toksk.gtypToksk
    '消費税率情報配列
    Private m_KazeiAll() As MDL_FK14.TaxRate
    '通貨配列
    '採番情報構造体
    Private m_Saiban As FK01.typSaiban
    '社員情報構造体
    Private m_Tanto As FK02.gtypTanto_Rec
    '売上伝票区分データ
    Private m_DenkuUri() As FK07.gtypFK07Denku
    ''' <summary>
    ''' Kept as a separate Integer next to the m_DenkuUri array.
    ''' </summary>
    Private m_nInitDenkuIdx As Integer
    '売上伝票品種データ(売上伝票品種マスタ)
    Private m_Hinsyu() As FK07.gtypFK07Hinsyu
    '売上伝票単位データ
    Private m_Tani() As FK07.gtypFK07Tani
    '売上伝票消費税データ(売上伝票消費税マスタ)
    Private m_KazeiUri() As FK07.gtypFK07Kazei

    ''' <summary>
    ''' Holds values entered for a detail row; it sits beside the structures below that keep the
    ''' product, warehouse and supplier picked from a search for that row.
    ''' </summary>
    Private m_MeisaiInput_JLineNo As typMeiJLineNoInput
    '売上明細行登録時の商品コード(検索して選択した時)
    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec
    '売上明細行登録時の倉庫コード(検索して選択した時)
    Private m_MeisaiInput_Souko As FK13.gtypFK13SelData
    '売上明細行登録時の仕入先コード(検索して選択した時)
    Private m_MeisaiInput_Sirsk As FK02.gtypSirsk_Rec

    '変更前保持用
    Private m_PreVal As typPreVal

    ''' <summary>
    ''' Totals structure in the form's own typBdTotal type, kept as one instance.
    ''' </summary>
    Private m_BdTotal As typBdTotal

    ''' <summary>承認者情報を保持する構造体</summary>
    Private m_ApploverInfo As typApprove

    ''' <summary>
    ''' Enum-typed fields, so they take members of enmSokudenType and enmSokudenSyuKenType rather
    ''' than raw numbers.
    ''' </summary>
    Private m_nSokudenType As enmSokudenType
    Private m_nSokudenSyuKenType As enmSokudenSyuKenType
    ''' <summary>仕入登録時に同時に該当レコードに登録するかの可否保持用</summary>
    Dim m_bLetDoujiSir As Boolean

#End Region

#Region "IDL利用"

#Region "CLS_FkIdl利用用構造体"

    ''' <summary>BackgroundWorkerReportProgress用：BackgroundWorkerに渡す情報、取得する情報を纏めて記載する構造体</summary>
    Private m_BgKousin As typBgKousinInfo
    ''' <summary>
    ''' Two instances of the same structure keep the waiting and non-waiting kick requests from
    ''' sharing state.
    ''' </summary>
    Private m_BgKick_WithWait As typBgKickInfo
    Private m_BgKick_NoWait As typBgKickInfo

    ''' <summary>
    ''' Single structure of dates kept in a field so later steps can read it.
    ''' </summary>
    Private m_KjnDate As typKjnDate

#End Region

    '消費税品種CD取得用
    '初期自事業CDデータ設定コントロール保持用

#End Region

#Region "クラス事前処理で使用する構造体"
    ''' <summary>
    ''' Argument structure for the closing-date check, kept as a field so the same instance can be
    ''' filled and reused across calls.
    ''' </summary>
    Private m_SimeYmdChkArgs As FK01.gtypSimeYmdChkArgs
#End Region

#Region "F06OrF07で使用"
#End Region

#Region "F08で使用"
    ''' <summary>
    ''' Argument structure for FK08's sales unit price lookup, kept in one field for all its calls.
    ''' </summary>
    Private m_FK08UriTnkArg As FK08.gtypFK08UriTnkArg
#End Region

    ''' <summary>現在入力されているデータと在庫の保持数量を比較して在庫不足警告を行った結果を保持する構造体</summary>
    Private m_ZaikoChecked() As typZaikoChecked

    ''' <summary>同時仕入用　全倉庫の共通発注先が同一とならない場合に仕入先指定を促す為の構造体</summary>
    Private _simultaneousOrders() As SimultaneousOrder

#Region "デリゲード関連(非同期処理後の処理を別イベントで取得)"

    ''' <summary>更新処理終了後に呼び出す独自処理</summary>
    Public Event AfterBgwKousin As AfterBgwKousinEventHandler

    ''' <summary>遷移先処理要求時に呼び出す独自処理</summary>
    Public Event AfterBgwKick As AfterBgwKickEventHandler

#End Region

#End Region

    ''' <summary>
    ''' Sleep blocks the calling thread for the given number of milliseconds. Called on the UI
    ''' thread, the form stops painting and taking input for that long. -1 waits forever.
    ''' </summary>
    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        ' Thread.Sleep throws ArgumentOutOfRangeException for negative values other than -1, and a
        ' value of 0 only gives up the rest of the thread's current time slice.
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub

End Class
