Option Explicit On

Imports System.Threading

''' <summary>LZ11 商品在庫一覧表の起動: 条件 m_Joken と処理中フォーム m_frmSyori を持ち、FRM_LZ11_001 を動かす。</summary>
Module MDL_LZ11_Main
    Public Const C_MSGBOX_TITLE As String = "商品在庫一覧表"
    Public Const C_PG_ID As String = "LZ11"

    Public m_Joken As MDL_LZ11_001.Joken
    Public m_frmSyori As FRM_COM09_001 = Nothing

    'Mutexオブジェクト
    Private m_mutex As Mutex

    Public Sub Main()
        Dim strMsg As String = ""
        Dim blnFlg As Boolean = False

        ' The mutex name is the folder path plus the exe name with backslashes removed, because a
        ' backslash in a mutex name is read as a kernel namespace separator.
        Try
            ' フォルダを含めた名前なので、別フォルダのコピーは並んで動く
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A zero timeout tests ownership at once. If another instance holds the mutex, this
            ' one exits without waiting.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                ' This flag records ownership so that Finally releases the mutex only when this
                ' instance acquired it.
                blnFlg = True
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)
                gstrPgID = C_PG_ID

                '共通最初処理
                If FK01_Initialize(True, strMsg) <> C_OK Then Exit Try

                FK01_WriteOpeLog("起動", "")

                Using frm As New FRM_LZ11_001
                    ' A form that has set Abort by the end of its construction is disposed without
                    ' being run.
                    If frm.DialogResult <> DialogResult.Abort Then
                        Application.Run(frm)
                    End If
                End Using

                '共通最後処理
                FK01_Finalize()
            End If

        Catch ex As Exception
            ' The message gets the exception text plus the signature of the method running this
            ' handler.
            strMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnFlg Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
