' Runs as a single-instance entry point: a named mutex built from the executable's path blocks a
' second copy, then the shared FK01 setup runs and the command line picks an unattended batch
' update or the interactive form. Errors and messages collect in strMsg and are shown once, in
' Finally.
Option Strict On
Option Explicit On

Imports MiteRio.C_COMMON
Imports MiteRio.C_FK01
Imports System.Data.OleDb

Module MDL_F09_Main

    Public Const C_MSGBOX_TITLE As String = "与信額自動更新"
    Public Const C_PG_ID As String = "F09"

    Public m_Joken As MDL_F09_001.Joken


    Private m_mutex As System.Threading.Mutex

    'メイン処理
    Sub Main()
        Dim strMsg As String = ""
        Dim strApplicationName As String
        Dim bFlGetMutex As Boolean = False              'Mutex取得フラグ

        Try
            bFlGetMutex = False
            ' Removing backslashes lets the full path serve as the mutex name, so copies in
            ' different folders do not block each other.
            strApplicationName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            'Mutex オブジェクトの生成
            m_mutex = New System.Threading.Mutex(False, strApplicationName)

            'タイムアウト値=0でWaitOne を呼んで即時に戻り値を確認
            If m_mutex.WaitOne(0, False) = False Then
                'すでに起動していると判断する
                bFlGetMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                bFlGetMutex = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                ''FK01
                gstrPgID = C_PG_ID
                'FK01初期処理
                If FK01_Initialize(True, strMsg) <> C_OK Then
                    Exit Try
                End If

                Dim args As String() = System.Environment.GetCommandLineArgs()

                ' args(0) is the executable itself, so index 5 is the fifth user argument; for
                ' example, four values plus "batch" gives Length 6.
                If args.Length > 5 Then
                    If (args(5).ToLower() = "batch") Then
                        '引数「batch」指定
                        If MDL_F09_001.JikkoYosinGendoUpdate(strMsg) < C_OK Then
                            ' A failed batch run is logged and strMsg is cleared, so no dialog
                            ' waits for a user.
                            FK01_WriteJikkoLog("与信限度額自動更新 実行時エラー : " & strMsg)
                            strMsg = ""
                        End If
                    Else
                        '５番目の引数がbatch以外の場合、メッセージを表示する。
                        strMsg = "５番目の引数を指定する場合は「batch」を指定してください"
                        Exit Try
                    End If
                Else
                    FK01_WriteOpeLog("起動", "")
                    Dim myForm As FRM_F09_001 = New FRM_F09_001()
                    ' A form whose DialogResult is already Abort after construction is disposed
                    ' without being shown.
                    If myForm.DialogResult <> DialogResult.Abort Then
                        Application.Run(myForm)
                    Else
                        myForm.Dispose()
                    End If
                End If
                'FK01後処理
                FK01_Finalize()
            End If

        Catch ex As Exception
            ' Frame 0 belongs to Main, so the message names Main rather than where the exception
            ' was raised.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' ReleaseMutex throws on a mutex this thread does not own, hence the flag check.
            If bFlGetMutex = True Then
                m_mutex.ReleaseMutex()
            End If

        End Try
    End Sub

End Module
