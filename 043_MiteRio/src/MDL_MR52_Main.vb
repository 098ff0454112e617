Imports System.Threading

''' <summary>
''' 商品履歴照会 スタートアップ
''' </summary>
Module MDL_MR52_Main

    Public Const C_MSGBOX_TITLE As String = "商品履歴照会"
    Public Const C_PG_ID As String = "MR52"

    ''' <summary>
    ''' The mutex is kept in a module field so it stays alive until Main releases it.
    ''' </summary>
    Private m_mutex As Mutex        '二重起動防止

    Public Sub Main()
        Dim strErr As String = ""
        Dim isSuccess As Boolean = False

        Try
            ' The name is the exe's full path with backslashes removed. For example, folder
            ' "C:\App" and assembly MR52 give "C:AppMR52.exe", so copies in different folders do
            ' not block each other.
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' WaitOne(0) tests without waiting; False means another process already holds the
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Try
            End If
            ' This is set only after ownership is gained, so Finally releases only a mutex this
            ' process owns.
            isSuccess = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            FK01.gstrPgID = C_PG_ID
            ' A nonzero result skips the form and FK01_Finalize; any strErr is shown in Finally.
            If FK01_Initialize(True, strErr) <> 0 Then Exit Try

            FK01_WriteOpeLog("起動", "")
            Using frm As New FRM_MR52_001
                ' A form that already holds Abort right after construction is not run.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            FK01_Finalize()
        Catch ex As Exception
            strErr = ex.Message & vbCrLf & vbCrLf & "MDL_MR52_Main" & vbCrLf & "Main"
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If isSuccess Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
