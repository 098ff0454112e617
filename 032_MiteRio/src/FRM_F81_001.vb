' Holds the disposal logic, constants and class-level fields for one part of a partial form class
' derived from FRM_COM01_001, whose title constant reads 承認確認. With Option Strict Off, later code
' may use late binding and implicit narrowing conversions. Five business programs each get a
' program ID constant and an executable name constant. Each of them also has a permission-class
' field and an execution path field. Because every field is class-level, all methods of the
' partial class share the same data-access instances, sales-header snapshots, customer records and
' mail arrays.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType

Imports MailKit
Imports MimeKit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_F81_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only when disposing is True and the designer actually created
        ' it, so a call with disposing False leaves it untouched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed in every case, after the container, so its cleanup is never
        ' skipped by the check above.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Private Const C_GAMEN_NAME As String = "承認確認"   'タイトルバー表示用

    '明細部設定項目
    '----------------------------------------------------------
    'データ行数
    Const C_SPD_DANSUU_ONELINE As Integer = 1         'データの１個の行数

    '【スプレッド定数】スタイル名定数
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_RITU As String = "styRitu"

    'プログラムID定数（起動する業務プログラムID）
    Private Const C_MIT_PGID As String = "D01"
    ''' <summary>
    ''' Each executable name pairs with the program ID constant just above it, so adding or changing
    ''' a program means editing both lines of the pair.
    ''' </summary>
    Private Const C_MIT_EXENAME As String = "FkHb_D01.exe"
    Private Const C_JYU_PGID As String = "D06"
    Private Const C_JYU_EXENAME As String = "FkHb_D06.exe"
    Private Const C_URI_PGID As String = "D11"
    Private Const C_URI_EXENAME As String = "FkHb_D11.exe"
    Private Const C_HTU_PGID As String = "D21"
    Private Const C_HTU_EXENAME As String = "FkHb_D21.exe"
    Private Const C_SIR_PGID As String = "D31"
    Private Const C_SIR_EXENAME As String = "FkHb_D31.exe"

    'クラス定義誰プロパティ
    Private m_SpdInfo As SpdComm2.gtypSpdInfo       'スプレッドメソッドのDefault PropertyにセットするTypeプロパティ
    ''' <summary>
    ''' Together with m_curCol and m_curEditor, this describes a single in-progress spreadsheet
    ''' edit, so the three fields belong together.
    ''' </summary>
    Private m_curRow As Integer                     'スプレッドの編集中の行番号
    Private m_curCol As Integer                     'スプレッドの編集中の列番号
    Private m_curEditor As System.Windows.Forms.Control         'スプレッドの編集中のEditorコントロール

    '------------------------------------------------------------------------------------------
    '変数定義（定数はconstで宣言）
    '------------------------------------------------------------------------------------------
    Private m_mode As MyMode             'フォームの動作モード
    ''' <summary>
    ''' Declared Public, so code outside this class can set the data set and the caller form
    ''' instance directly.
    ''' </summary>
    Public m_ds As DataSet                  '処理依頼時に使用するデータセット
    Public m_frmSyori As FRM_COM09_001      '起動元の処理依頼フォームのインスタンス
    Private m_nKyokaKbn_MitInp As Integer   '見積入力の許可区分
    Private m_nKyokaKbn_JyuInp As Integer   '受注入力の許可区分
    Private m_nKyokaKbn_UriInp As Integer   '売上入力の許可区分
    Private m_nKyokaKbn_HtuInp As Integer   '発注入力の許可区分
    Private m_nKyokaKbn_SirInp As Integer   '仕入入力の許可区分
    Private m_exePath_MitInp As String      '見積入力の実行用urlパス
    Private m_exePath_JyuInp As String      '受注入力の実行用urlパス
    Private m_exePath_UriInp As String      '売上入力の実行用urlパス
    Private m_exePath_HtuInp As String      '発注入力の実行用urlパス
    Private m_exePath_SirInp As String      '仕入入力の実行用urlパス

    Private m_JikkouResult As typJikkouResult   '実行結果情報
    Private m_BgKousin As typBgKousinInfo       'バックグラウンドで更新する情報
    Private m_BgKick_WithWait As typBgKickInfo       'バックグラウンドで承認履歴更新→メール送信を行う情報（処理終了待ち）
    ''' <summary>
    ''' Both kick fields share one structure type, so only the choice of field distinguishes the
    ''' waiting run from the non-waiting one.
    ''' </summary>
    Private m_BgKick_NoWait As typBgKickInfo       'バックグラウンドで承認履歴更新→メール送信を行う情報（処理終了待ちしない）

    Private m_clsMit As CLS_D01_Mit         '見積データアクセス用のクラスインスタンスを格納
    Private m_clsJyu As CLS_D06_Jyu         '受注データアクセス用のクラスインスタンスを格納
    Private m_clsUri As CLS_D11_Uri         '売上データアクセス用のクラスインスタンスを格納
    Private m_clsHtu As CLS_D21_Htu         '発注データアクセス用のクラスインスタンスを格納
    Private m_clsSir As CLS_D31_Sir         '仕入データアクセス用のクラスインスタンスを格納
    Private m_clsToksk As CLS_M32_Toksk     '登録先マスタデータアクセス用のクラスインスタンスを格納
    Private m_clsKaisyu As CLS_M23_Kaisyu   '回収先マスタデータアクセス用のクラスインスタンスを格納

    ''' <summary>
    ''' The old and new snapshots share the gtypUriHd type, letting the before and after states of
    ''' one sales header be held side by side.
    ''' </summary>
    Private m_UriOld As CLS_D11_Uri.gtypUriHd       '更新前の売上情報
    Private m_UriNew As CLS_D11_Uri.gtypUriHd       '更新後の売上情報

    ''' <summary>
    ''' Sales-destination and billing-destination records use the same gtypToksk type from the
    ''' registration master class.
    ''' </summary>
    Private m_Toksk As CLS_M32_Toksk.gtypToksk      '売上先情報
    Private m_Seqsk As CLS_M32_Toksk.gtypToksk      '請求先情報

    Private m_InpMan As FK02.gtypTanto_Rec          '呼び出し元情報（Mainから引き継がれる実行IDの情報を保持する）
    Private m_Tan As FK02.gtypTanto_Rec             '検索された担当者情報

    Private m_Target As typTarget               '表示対象データの情報

    Private m_sKaisyuCd As String           '回収代行会社の得意先コード（複数の代行会社の設定が可能なため、加算される）

    '承認通知メール送信用変数
    Private Mail_Atesaki() As String
    ''' <summary>
    ''' Mail_Atesaki, Mail_Kenmei and Mail_Honbun are declared without bounds, so each is Nothing
    ''' until code sizes it with ReDim or assigns an array.
    ''' </summary>
    Private Mail_Kenmei() As String
    Private Mail_Honbun() As String

End Class
