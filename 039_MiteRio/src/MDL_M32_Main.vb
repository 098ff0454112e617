''' <summary>
''' 得意先登録(M32) のスタートアップと、画面が共有するデータクラス・権限・選択リスト。
''' 売上入力(D11)の F3 は "会社 担当者 端末 端末名 0 得意先コード" で起動し、得意先コードは gstrAddParam(2) に入る。
''' </summary>
Module MDL_M32_Main

    Public Const C_MSGBOX_TITLE As String = "得意先登録"
    Public Const C_PG_ID As String = "M32"

    ''' <summary>
    ''' The mutex stays referenced at module level until Main releases it in Finally.
    ''' </summary>
    Private m_mutex As Threading.Mutex

    Public m_clsToksk As CLS_M32_Toksk
    Public m_clsTokskBnr As CLS_M31_TokskBnr
    Public m_clsKaisyu As CLS_M23_Kaisyu

    '権限
    Public m_kengenHyj As Boolean
    Public m_kengenAdd As Boolean
    Public m_kengenEdt As Boolean
    Public m_kengenDel As Boolean

    '会計ソフト連動・運送会社・送付元を使うか
    Public m_canUseYayoi As Boolean
    Public m_canUseBugyo_i As Boolean
    Public m_canUseDaijin As Boolean
    Public m_canUseUnsou As Boolean
    Public m_canUseSoufu As Boolean

    '選択リスト (MakeSentakuList)
    Public m_listSiyoKbn As New List(Of MstDef.gtypValList)
    Public m_listTokskSyubetu As New List(Of MstDef.gtypValList)
    Public m_listTaxProcFl As New List(Of MstDef.gtypValList)
    Public m_listGenkakeFl As New List(Of MstDef.gtypValList)
    Public m_listTaxHsuFl As New List(Of MstDef.gtypValList)
    Public m_listKngHsuFl As New List(Of MstDef.gtypValList)
    Public m_listTkaSyurui As New List(Of MstDef.gtypValList)
    Public m_listMitPrnFl As New List(Of MstDef.gtypValList)
    Public m_listNhnPrnFl As New List(Of MstDef.gtypValList)
    Public m_listSekPrnFl As New List(Of MstDef.gtypValList)
    Public m_listGaiJyuPrnFl As New List(Of MstDef.gtypValList)
    Public m_listTesuuryoFl As New List(Of MstDef.gtypValList)
    Public m_listSeqSiyoKbn As New List(Of MstDef.gtypValList)
    Public m_listGaikokuFl As New List(Of MstDef.gtypValList)
    Public m_listJidoHikiKozaFl As New List(Of MstDef.gtypValList)
    Public m_listJidoKozaSyu As New List(Of MstDef.gtypValList)

    Public Sub Main()
        Dim strErr As String = ""
        Dim isOwner As Boolean = False
        Try
            ' The name is the executable's full path with backslashes removed. Two copies started
            ' from the same folder share one mutex, while copies in different folders do not block
            ' each other.
            m_mutex = New Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout returns at once. False means another process already owns the mutex.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' This flag makes Finally release the mutex only when this process acquired it.
            isOwner = True
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' The program ID is set before FK01_Initialize is called.
            gstrPgID = C_PG_ID
            ' A non-zero result ends startup. Finally then shows strErr only if it is not empty.
            If FK01_Initialize(True, strErr) <> 0 Then Exit Sub
            FK01_WriteOpeLog("起動", "")

            Using frm As New CustomerMasterForm
                'アクセス権無し・初期化エラーはメニューに戻る
                If frm.DialogResult <> DialogResult.Abort Then Application.Run(frm)
            End Using

            ' FK01_Finalize is skipped when startup exits early or an exception is thrown.
            FK01_Finalize()
        Catch ex As Exception
            ' The message and stack trace are kept for the single warning shown in Finally.
            strErr = ex.Message & vbCrLf & vbCrLf & ex.StackTrace
        Finally
            If strErr <> "" Then MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If isOwner Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
