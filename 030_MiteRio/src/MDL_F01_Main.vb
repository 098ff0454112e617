Imports System.Threading

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("F01.Tests")>

''' <summary>
''' マスタインポート (F01) の起動と、インポート処理 (MDL_F01_Hin / MDL_F01_Sirsk / MDL_F01_Toksk) が使う値。
''' </summary>
Module MDL_F01_Main

    Public Const C_MSGBOX_TITLE As String = "マスタインポート"
    Public Const C_PG_ID As String = "F01"

    ''' <summary>インポートファイルの列ごとの項目ID (先頭はコード、以下 画面で選んだ順)</summary>
    Public m_arrID As New List(Of Integer)
    ''' <summary>新規登録件数</summary>
    Public m_insCnt As Integer
    ''' <summary>更新件数</summary>
    Public m_updCnt As Integer
    ''' <summary>処理中表示 (進捗・中止)</summary>
    Public m_frmSyori As FRM_COM09_001

    ''' <summary>
    ''' A named mutex is held for the run to allow only one running copy.
    ''' </summary>
    Private m_mutex As Mutex

    <STAThread()>
    Public Sub Main()
        Dim strMsg As String = ""
        Dim bFlGetMutex As Boolean = False

        Try
            ' The name comes from the folder and executable name with backslashes removed, so each
            ' installed folder has its own mutex.
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A timeout of 0 means no waiting; False means another process already owns the mutex.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                bFlGetMutex = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                gstrPgID = C_PG_ID
                ' When initialisation fails, its message is shown by Finally, and FK01_Finalize is
                ' skipped.
                If FK01_Initialize(True, strMsg) <> 0 Then
                    Exit Try
                End If
                FK01_WriteOpeLog("起動", "")

                Dim myForm As New FRM_F01_001()
                ' If the form sets DialogResult to Abort during construction, it is disposed and
                ' the message loop never starts.
                If myForm.DialogResult <> DialogResult.Abort Then
                    Application.Run(myForm)
                Else
                    myForm.Dispose()
                End If

                FK01_Finalize()
            End If
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message names Main rather than
            ' the method that threw.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Release only after a successful WaitOne, because releasing an unowned mutex throws.
            If bFlGetMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
