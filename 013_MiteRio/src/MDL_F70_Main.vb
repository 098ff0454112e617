Imports System.Threading

''' <summary>F70 ｺｰﾄﾞ変更の起動と、MDL_F70_001 が読む変更一覧・変更日時・進捗画面。</summary>
Module MDL_F70_Main
    Public Const C_MSGBOX_TITLE As String = "コード変更"
    Public Const C_PG_ID As String = "F70"

    ''' <summary>ファイルから読んだ旧コードと新コードの組 (MDL_F70_001.ReadFile が足す)。</summary>
    Public m_ChgList As New List(Of MDL_F70_001.ChgInfo)
    ''' <summary>この実行の日時 (履歴の日時・担当者欄の先頭)。</summary>
    Public m_chgTime As String = ""
    ''' <summary>実行中の進捗画面 (組ごとに CountUp、中止を見る)。</summary>
    Public m_frmSyori As FRM_COM09_001

    ''' <summary>
    ''' Named system mutex that blocks a second copy of this executable; this instance holds it from
    ''' Main's start to its end.
    ''' </summary>
    Private m_mutex As Mutex

    <STAThread()>
    Public Sub Main()
        Dim strMsg As String = ""
        Dim bFlGetMutex As Boolean = False

        Try
            ' The mutex name is the executable's folder path plus its file name with every
            ' backslash removed, so only copies started from the same folder block each other.
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout makes WaitOne return at once; False means another process owns the
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                ' Set only after the mutex is owned, so the Finally block never releases a mutex
                ' this process did not acquire.
                bFlGetMutex = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                gstrPgID = C_PG_ID
                ' An initialisation failure skips the form and FK01_Finalize, and the message is
                ' shown in the Finally block.
                If FK01_Initialize(True, strMsg) <> 0 Then
                    Exit Try
                End If
                FK01_WriteOpeLog("起動", "")

                Dim frm As New FRM_F70_001()
                ' The form can set Abort while it is being constructed; it is then disposed
                ' without ever being shown.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                Else
                    frm.Dispose()
                End If

                FK01_Finalize()
            End If
        Catch ex As Exception
            ' Frame 0 is Main itself, so the message ends with this method's signature.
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
