Imports System.Threading
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("M52.Tests")>
''' <summary>
''' 商品マスタメンテ用スタートアップ
''' </summary>
Module MDL_M52_Main

    ''' <summary>'メッセージボックスに表示するタイトル</summary>
    Public Const C_MSGBOX_TITLE As String = "商品登録"
    ''' <summary>'自プログラムのプログラムID</summary>
    Public Const C_PG_ID As String = "M52"

    ''' <summary>
    ''' Held from startup until the Finally in Main, so that a second copy finds it taken.
    ''' </summary>
    Private m_mutex As Mutex        'アプリケーションの2重起動を防ぐ

    ''' <summary>
    ''' Declared without New, so these stay Nothing until assigned. FRM_M52_004 calls GetOneHin and
    ''' CheckCd_Lower on m_clsHin, so it must be set before that dialog opens.
    ''' </summary>
    Public m_clsHin As CLS_M52_Hin          '商品マスタ
    Public m_clsKazei As CLS_M01_Kazei      '消費税区分マスタ
    Public m_clsSouko As CLS_M50_Souko      '倉庫マスタ
    Public m_clsHinBnr As CLS_M51_HinBnr    '商品分類マスタ

    ''' <summary>
    ''' The four rights flags default to False until set.
    ''' </summary>
    Public m_kengenHyj As Boolean    '表示権限
    Public m_kengenAdd As Boolean    '追加権限
    Public m_kengenEdt As Boolean    '編集権限
    Public m_kengenDel As Boolean    '削除権限

    '選択リスト (FRM_M52_001.MakeSentakuList が作る)
    Public m_listKngHsuFl As New List(Of MstDef.gtypValList)       '金額端数区分
    Public m_listKakerituYouhi As New List(Of MstDef.gtypValList)  '掛率要否
    Public m_listZaikoYouhi As New List(Of MstDef.gtypValList)     '在庫管理要否
    Public m_listTanaHou As New List(Of MstDef.gtypValList)        '棚卸方法
    Public m_listGenkaHou As New List(Of MstDef.gtypValList)       '原価方法
    Public m_listYoteiSurYouhi As New List(Of MstDef.gtypValList)  '予定数量要否
    Public m_listTankaFl As New List(Of MstDef.gtypValList)        '単価区分
    Public m_listKazeiUri As New List(Of MstDef.gtypValList)       '課税区分(売上)
    Public m_listKazeiSir As New List(Of MstDef.gtypValList)       '課税区分(仕入)
    Public m_listHinSyuHtu As New List(Of MstDef.gtypValList)      '品種(発注)
    Public m_listHinSyuSir As New List(Of MstDef.gtypValList)      '品種(仕入)
    Public m_listHinSyuJyu As New List(Of MstDef.gtypValList)      '品種(受注)
    Public m_listHinSyuUri As New List(Of MstDef.gtypValList)      '品種(売上)
    Public m_listHinSyuNsk As New List(Of MstDef.gtypValList)      '品種(入出庫)
    Public m_listHinSyuPrd As New List(Of MstDef.gtypValList)      '品種(生産)
    Public m_listSiyoKbn As New List(Of MstDef.gtypValList)        '使用区分

    ''' <summary>
    ''' 商品マスタメンテ用 スタートアップモジュール
    ''' </summary>
    Public Sub Main()
        ' Messages from FK01_Initialize and from the Catch both end up here, and Finally shows
        ' whichever is non-empty.
        Dim strErr As String = ""
        ' Becomes True only once this process owns the mutex, so ReleaseMutex is never called on a
        ' mutex it does not hold.
        Dim isSuccess As Boolean = False

        Try
            'Mutexの名前は実行ファイルのパスから作成
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' WaitOne(0) returns at once. For example, a DirectoryPath of "C:\App" gives
            ' "C:\AppM52.exe", and with the backslashes removed the mutex name is "C:AppM52.exe".
            ' Copies started from different folders therefore get different names and do not block
            ' each other.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            isSuccess = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            '自プログラムのプログラムIDをセット
            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErr) <> 0 Then Exit Sub

            ' Written only after initialization succeeds.
            FK01_WriteOpeLog("起動", "")

            ' DialogResult is read straight after construction, so the form's constructor is where
            ' Abort must be set. Using disposes the form after Run returns.
            Using frm As New FRM_M52_001
                '初期化に失敗した場合は開かない
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            ' Reached after the form closes or is skipped. An initialize failure or an exception
            ' skips it.
            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names Main, not the method that threw.
            strErr = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString()
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Runs on every path that took the mutex, including exceptions.
            If isSuccess Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
