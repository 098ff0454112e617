Imports System.Threading

''' <summary>C15 運用設定の起動と、画面と MDL_C15_001 が共に読む運用設定データ・選択リスト。</summary>
Module MDL_C15_Main
    Public Const C_MSGBOX_TITLE As String = "運用設定"
    Public Const C_PG_ID As String = "C15"

    ''' <summary>更新権限 (F5 を使えるか)。</summary>
    Public m_kengenUpd As Boolean
    ''' <summary>消費税区分マスタ (課税・非課税区分の選択リスト)。</summary>
    Public m_clsKazei As CLS_M01_Kazei
    ''' <summary>GetUnyoInfo が読んだ会社の運用設定 (C15_UNYO)。</summary>
    Public m_unyoData As DataSet

    '設定値の選択リスト (MakeSentakuList が作る)
    Public m_listZeiSansyutu As New List(Of MstDef.gtypValList)
    Public m_listZeiKeisan As New List(Of MstDef.gtypValList)
    Public m_listKazeiUriCd As New List(Of MstDef.gtypValList)
    Public m_listKazeiSirCd As New List(Of MstDef.gtypValList)
    Public m_listHikziUriCd As New List(Of MstDef.gtypValList)
    Public m_listHikziSirCd As New List(Of MstDef.gtypValList)
    Public m_listInpTanKbn As New List(Of MstDef.gtypValList)
    Public m_listYukoZaikoKbn As New List(Of MstDef.gtypValList)
    Public m_listTokhinTankaKbn As New List(Of MstDef.gtypValList)
    Public m_listSirhinTankaKbn As New List(Of MstDef.gtypValList)
    Public m_listTanaHou As New List(Of MstDef.gtypValList)
    Public m_listCalcLastSirTnk As New List(Of MstDef.gtypValList)
    Public m_listGenkaHou As New List(Of MstDef.gtypValList)
    Public m_listZaikoKjn As New List(Of MstDef.gtypValList)
    Public m_listKnskInitJigyou As New List(Of MstDef.gtypValList)
    Public m_listKnskInitUriNounyu As New List(Of MstDef.gtypValList)
    Public m_listKnskInitUriHin As New List(Of MstDef.gtypValList)
    Public m_listKnskInitSirChokuso As New List(Of MstDef.gtypValList)
    Public m_listKnskInitSirHin As New List(Of MstDef.gtypValList)
    Public m_listSuruSinai As New List(Of MstDef.gtypValList)
    Public m_listSyosuKeta As New List(Of MstDef.gtypValList)
    Public m_listCheck3Type As New List(Of MstDef.gtypValList)
    Public m_listPrdKaisoCount As New List(Of MstDef.gtypValList)
    Public m_listFbNyukinFormat As New List(Of MstDef.gtypValList)
    Public m_listFbNyukinSearch As New List(Of MstDef.gtypValList)

    Private m_mutex As Mutex

    <STAThread()>
    Public Sub Main()
        Dim strMsg As String = ""
        Dim bFlGetMutex As Boolean = False

        Try
            ' Backslashes are stripped because they are reserved in kernel object names. The name
            ' still comes from the executable's folder and file name, so copies installed in
            ' different folders do not block each other.
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout makes WaitOne return at once. False means another process already
            ' owns the mutex, so this copy shows the message and starts nothing.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                ' This flag records that the mutex is owned, so Finally releases it only then.
                ' Releasing a mutex this thread does not own would throw.
                bFlGetMutex = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                gstrPgID = C_PG_ID
                ' On a nonzero result, Exit Try skips the form and FK01_Finalize. Any text the
                ' call leaves in strMsg is then shown by Finally.
                If FK01_Initialize(True, strMsg) <> 0 Then
                    Exit Try
                End If
                FK01_WriteOpeLog("起動", "")

                Dim frm As New FRM_C15_001()
                ' The constructor sets Abort when its setup fails. Such a form is disposed without
                ' being run.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                Else
                    frm.Dispose()
                End If

                ' This runs after the form closes, or straight after an aborted form is disposed.
                FK01_Finalize()
            End If
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, not the method that threw.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bFlGetMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
End Module
