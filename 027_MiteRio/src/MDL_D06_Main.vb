Imports System.Threading

''' <summary>D06 受注入力の起動。</summary>
Module MDL_D06_Main
    Public Const C_MSGBOX_TITLE As String = "受注入力"
    Public Const C_PG_ID As String = "D06"

    ''' <summary>
    ''' A named mutex is held for the whole run so that a second copy of the program refuses to
    ''' start.
    ''' </summary>
    Private m_mutex As Mutex

    <STAThread()>
    Public Sub Main()
        Dim strMsg As String = ""
        Dim bFlGetMutex As Boolean = False

        Try
            ' The name is built from the folder and executable name with backslashes removed, so
            ' copies in different folders use different mutexes.
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A timeout of 0 means no waiting; False means another process already owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                bFlGetMutex = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                gstrPgID = C_PG_ID
                If FK01_Initialize(True, strMsg) <> 0 Then
                    ' When initialisation fails, Finally shows the message it returned, and
                    ' FK01_Finalize is skipped.
                    Exit Try
                End If
                FK01_WriteOpeLog("起動", "")

                Dim frm As New FRM_D06_001()
                ' The form can set DialogResult to Abort while it is being constructed; it is then
                ' disposed without running.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                Else
                    frm.Dispose()
                End If

                FK01_Finalize()
            End If
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The mutex is released only if it was acquired, because releasing a mutex this thread
            ' does not own throws.
            If bFlGetMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
End Module
