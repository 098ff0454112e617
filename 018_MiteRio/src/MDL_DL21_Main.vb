Imports System.Threading
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DL.Tests")>

''' <summary>
''' 注文書・見積依頼書 スタートアップ。画面と MDL_DL21_001 が共に使う条件と一覧の表を持つ。
''' </summary>
Module MDL_DL21_Main

    ''' <summary>メッセージボックスに表示するタイトル</summary>
    Public Const C_MSGBOX_TITLE As String = "注文書"
    ''' <summary>自プログラムのプログラムID</summary>
    Public Const C_PG_ID As String = "DL21"

    ''' <summary>抽出・印字条件</summary>
    Public m_Joken As MDL_DL21_001.Joken
    ''' <summary>一覧の発注（GetData_Denpyo）</summary>
    Public m_dtDenpyo As DataTable
    ''' <summary>印刷する発注の明細（GetData_Meisai）</summary>
    Public m_dtMeisai As DataTable
    ''' <summary>一覧で発行にチェックした発注（列 HDATA_NO_CSV）</summary>
    Public m_dtPrintOn As DataTable

    ''' <summary>
    ''' Held for the whole run so that a second start of the same executable finds the mutex already
    ''' taken.
    ''' </summary>
    Private m_mutex As Mutex        'アプリケーションの2重起動を防ぐ

    Public Sub Main()

        Dim strErr As String = ""
        Dim isSuccess As Boolean = False

        Try
            'Mutexの名前は実行ファイルのパスから作成
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout makes WaitOne return at once. False means another process owns the
            ' mutex, so this run warns and ends without showing any form.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Set only after the mutex is owned, so Finally releases it only in this case.
            ' Releasing a mutex this thread does not own would throw.
            isSuccess = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErr) <> 0 Then Exit Sub

            ' Reached only when FK01_Initialize returned 0. A failed start returns early with its
            ' message in strErr, which Finally shows.
            FK01_WriteOpeLog("起動", "")

            ' Application.Run blocks until the main form closes. FK01_Finalize therefore runs
            ' after the form is gone, and is skipped when an exception jumps to Catch.
            Application.Run(New FRM_DL21_001)

            '終了処理
            FK01_Finalize()

        Catch ex As Exception
            ' The StackTrace is created here, so frame 0 is Main itself, not the method where the
            ' exception was raised.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ToString()
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Runs on every exit path, including the early Exit Sub after a failed initialise, as
            ' long as the mutex was acquired.
            If isSuccess Then m_mutex.ReleaseMutex()
        End Try

    End Sub

End Module
