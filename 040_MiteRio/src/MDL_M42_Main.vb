Imports System.Threading

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("M42.Tests")>

''' <summary>
''' 仕入先登録 (M42) のスタートアップと、画面が共有するクラス・権限・選択リスト
''' </summary>
Module MDL_M42_Main

    ''' <summary>メッセージボックスに表示するタイトル</summary>
    Public Const C_MSGBOX_TITLE As String = "仕入先登録"
    ''' <summary>自プログラムのプログラムID</summary>
    Public Const C_PG_ID As String = "M42"

    '更新処理の結果・表示文字
    Public Const FUNCTION_NOMAL As Integer = 0
    Public Const TITLE_TOUROKU As String = C_MSGBOX_TITLE
    Public Const OPERATION_NM_TOUROKU As String = "登録"
    Public Const OPERATION_NM_TUIKA As String = "追加"
    Public Const OPERATION_NM_SYUSEI As String = "修正"
    Public Const OPERATION_NM_SAKUJO As String = "削除"
    ''' <summary>一覧の未登録行の登録日時 (空)</summary>
    Public Const EDIT_STATUS_NEW As String = ""
    ''' <summary>個別画面の新規モード表示</summary>
    Public Const MODE_NEW As String = "新規"
    Public Const MSG_ERR_TRANS_NG As String = "トランザクションの開始に失敗しました。"

    ''' <summary>
    ''' The mutex is held from the start check until Finally in Main, for the whole run.
    ''' </summary>
    Private m_mutex As Mutex        'アプリケーションの2重起動を防ぐ

    Public m_clsSirsk As CLS_M42_Sirsk              '仕入先マスタ
    Public m_clsSirskBnr As CLS_M41_SirskBnr        '仕入先分類マスタ

    '権限
    Public m_kengenHyj As Boolean
    Public m_kengenAdd As Boolean
    Public m_kengenEdt As Boolean
    Public m_kengenDel As Boolean

    '会計ソフト連携
    Public m_canUseYayoi As Boolean
    Public m_canUseBugyo_i As Boolean
    Public m_canUseDaijin As Boolean

    '選択リスト
    Public m_listGaikokuFl As New List(Of MstDef.gtypValList)
    Public m_listSirskSyubetu As New List(Of MstDef.gtypValList)
    Public m_listTaxProcFl As New List(Of MstDef.gtypValList)
    Public m_listGenkakeFl As New List(Of MstDef.gtypValList)
    Public m_listTaxHsuFl As New List(Of MstDef.gtypValList)
    Public m_listKngHsuFL As New List(Of MstDef.gtypValList)
    Public m_listTkaSyurui As New List(Of MstDef.gtypValList)
    Public m_listChuPrnFl As New List(Of MstDef.gtypValList)
    Public m_listTesuuryoFl As New List(Of MstDef.gtypValList)
    Public m_listSihSiyoKbn As New List(Of MstDef.gtypValList)
    ''' <summary>
    ''' m_listSiyoKbn is also read by the list output (FRM_M42_002) to name each row's use class.
    ''' </summary>
    Public m_listSiyoKbn As New List(Of MstDef.gtypValList)
    Public m_listFbFl As New List(Of MstDef.gtypValList)
    Public m_listFbKozaSyu As New List(Of MstDef.gtypValList)
    Public m_listFbTakoFl As New List(Of MstDef.gtypValList)
    Public m_listFbTesuryoFl As New List(Of MstDef.gtypValList)
    Public m_listFbFuriHouFl As New List(Of MstDef.gtypValList)

    Public Sub Main()
        Dim strErr As String = ""
        Dim isSuccess As Boolean = False

        Try
            'Mutexの名前は実行ファイルのパスから作成
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A timeout of 0 tries once without waiting. False means another process already owns
            ' the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' isSuccess turns true only once the mutex is owned, so Finally releases it only in
            ' that case.
            isSuccess = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            ' Initialization failure exits through Finally, which shows any message left in
            ' strErr.
            If FK01_Initialize(True, strErr) <> 0 Then Exit Sub

            FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_M42_001
                'アクセス権無し・初期エラーの場合はメニューに戻る
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            ' An exception skips FK01_Finalize, because the Catch block only records the message.
            FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of a StackTrace made here is Main, so the message names Main, not the method
            ' that threw.
            strErr = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString()
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If isSuccess Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
