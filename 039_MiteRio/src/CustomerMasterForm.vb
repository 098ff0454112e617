' Declares the fields of a designer-generated form class that inherits FRM_COM01_001. They hold an
' in-memory list of CLS_M32_Toksk.gtypToksk records, the current spreadsheet row, column and
' editor, and a set of column indices that locate per-row change, delete, code, name, abbreviation
' and added-record values. They also hold the current screen mode, the selected required-input
' item and the WithEvents control fields. Nothing here initialises this state, so each integer
' starts at zero, each enum at its zero member and each reference at Nothing until assigned.
Imports GrapeCity
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports FarPoint
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports Lornefen
Imports FarPoint.Win.Localization
Imports VBReport8.CellReport
Imports VBReport8.Document
Imports GrapeCity.Win.ColorText


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    'スタイルシート名

    Private m_tokskData As List(Of CLS_M32_Toksk.gtypToksk)              '全取引情報List(ストレージより取得）

    Private m_grpSyosaiHeight As Integer                                 '絞込み条件ボタンクリック時の画面移動量(=グループサイズ)

    ''' <summary>
    ''' Until it is assigned, this field holds whichever enmTaisyo member has the value zero.
    ''' </summary>
    Private m_curTaisyo As enmTaisyo                                     '現在詳細を編集中の対象

    'スプレッド上の現在行、列、コントロール情報
    Private m_curRow As Integer                                          '現在行
    Private m_curCol As Integer                                          '現在列
    Private m_curEditor As Control                                       '現在のエディタコントロール 

    '再検索モードのためのデータ保存エリア
    Private m_chgCol As Integer                                           '変更フラグセット列(False:変更なし, True:変更あり)
    Private m_delCol As Integer                                          '削除フラグセット列(False:削除なし, True:削除対象)
    Private m_cdCol As Integer                                           'コードセット列
    Private m_nmCol As Integer                                           '名称セット列
    Private m_rmCol As Integer                                           '略号セット列
    Private m_trkCol As Integer                                          '追加レコードフラグセット列

    ''' <summary>
    ''' Like m_curTaisyo, this field starts as the MyMode member with value zero.
    ''' </summary>
    Private m_mode As MyMode                                             '現在の画面モード
    Private m_targetHjo As hjoCheck                                      '現在選択中の必須入力項目 

    ''' <summary>
    ''' This is the conventional designer container. In the standard WinForms designer pattern,
    ''' components placed in it are disposed along with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declared with Handles on these fields receive the controls' events.
    ''' Assigning a different control to one of these fields moves those handler subscriptions to
    ''' the new control.
    ''' </summary>
    Friend WithEvents cboGenkakeFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboTaxHsuFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboKngHsuFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboTkaSyurui As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents lblSoufu As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtSoufuCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblSoufuRm As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtTkaKakeRate As MiteRio.Ctl_GcColorNum
    Friend WithEvents lblUnsou As System.Windows.Forms.Label
    Friend WithEvents txtTegataSite As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents lblYayoiHjo As System.Windows.Forms.Label
    Friend WithEvents YayoiAuxText As MiteRio.Ctl_GcColorText
    Friend WithEvents cboNhnPrnFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents cboSekPrnFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents cboTesuuryoFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd3 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd2 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd1 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents pnlSime As System.Windows.Forms.Panel
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents lblGaikoku_Title As System.Windows.Forms.Label
    Friend WithEvents txtUnsouCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblUnsouRm As System.Windows.Forms.Label
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents txtKeisyoNm As MiteRio.Ctl_GcColorText
    Friend WithEvents cboItiranJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents BankAccountCodeBox As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblKozaNm As System.Windows.Forms.Label
    Friend WithEvents radJidoKozaSyu_Toza As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJidoKozaSyu_Futu As MiteRio.Ctl_ColorRadio
    ''' <summary>
    ''' From here on, the fields use the partially qualified Windows.Forms.Label, which names the
    ''' same type as the System.Windows.Forms.Label fields above.
    ''' </summary>
    Friend WithEvents Label85 As Windows.Forms.Label
    Friend WithEvents Label86 As Windows.Forms.Label
    Friend WithEvents Label87 As Windows.Forms.Label
    Friend WithEvents Label88 As Windows.Forms.Label
    Friend WithEvents Label76 As Windows.Forms.Label
    Friend WithEvents Label89 As Windows.Forms.Label
    Friend WithEvents Label90 As Windows.Forms.Label
    Friend WithEvents Label91 As Windows.Forms.Label
    Friend WithEvents txtJidoMeigi As MiteRio.Ctl_GcColorText
    Friend WithEvents txtJidoKozaNo As MiteRio.Ctl_GcColorText
    Friend WithEvents txtJidoSitenNm As MiteRio.Ctl_GcColorText
    Friend WithEvents txtJidoSitenCd As MiteRio.Ctl_GcColorText
    Friend WithEvents txtJidoBankNm As MiteRio.Ctl_GcColorText
    Friend WithEvents txtJidoBankCd As MiteRio.Ctl_GcColorText
    Friend WithEvents Label81 As Windows.Forms.Label
    Friend WithEvents Label82 As Windows.Forms.Label
    Friend WithEvents Label83 As Windows.Forms.Label
    Friend WithEvents Label74 As Windows.Forms.Label
End Class
