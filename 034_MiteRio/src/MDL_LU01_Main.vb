Imports System.Threading
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Fragments.Tests")>

''' <summary>
''' 売上明細表 スタートアップ。この部にあるのは詳細設定の画面 (FRM_LU01_002) だけなので、それを開く。
''' </summary>
Module MDL_LU01_Main

    ''' <summary>メッセージボックスに表示するタイトル</summary>
    Public Const C_MSGBOX_TITLE As String = "売上明細表"
    ''' <summary>自プログラムのプログラムID</summary>
    Public Const C_PG_ID As String = "LU01"

    Private m_mutex As Mutex        'アプリケーションの2重起動を防ぐ

    Public Sub Main()

        Dim strErr As String = ""
        Dim isSuccess As Boolean = False

        Try
            'Mutexの名前は実行ファイルのパスから作成
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Exit Sub inside Try still runs Finally, where isSuccess is False, so a mutex
                ' this process does not own is never released.
                Exit Sub
            End If
            ' This flag marks only that the mutex is owned, not that start-up succeeded.
            isSuccess = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErr) <> 0 Then Exit Sub

            FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_LU01_002
                'メニューが起動中の画面を前面に出せるように、この画面のウィンドウを起動登録に記録する
                If FK01_UpdateActivePG(C_PG_ID, frm.Handle, strErr) = 0 Then
                    Application.Run(frm)
                End If
            End Using

            '終了処理
            FK01_Finalize()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' Frame 0 of a new stack trace is Main itself, so the message names this method.
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ToString()
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Releases the mutex on every path once it was acquired.
            If isSuccess Then m_mutex.ReleaseMutex()
        End Try

    End Sub

End Module
