Imports System.Threading

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("F81.Tests")>

''' <summary>
''' 承認確認 (F81) のスタートアップ。メニューは 5 番目の引数に対象伝票 (mit/jyu/uri/htu/sir) を渡す。
''' </summary>
Module MDL_F81_Main

    Public Const C_MSGBOX_TITLE As String = "承認確認"
    Public Const C_PG_ID As String = "F81"

    Public m_kengenHyj As Boolean   '表示権限
    Public m_kengenUpd As Boolean   '更新権限

    Private m_mutex As Mutex

    Public Sub Main()
        Dim strMsg As String = ""
        Dim blnMutex As Boolean = False

        Try
            ' The mutex name is the executable's folder path plus its file name with every
            ' backslash removed, so only a copy started from the same folder is refused.
            ' WaitOne(0) tests and returns at once instead of waiting.
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only once the mutex is owned, so the Finally block never releases a mutex this
            ' process did not acquire.
            blnMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            ' Exit Try still passes through Finally, so the mutex is released and any text in
            ' strMsg is shown.
            If FK01_Initialize(True, strMsg) <> 0 Then Exit Try

            '対象伝票 (メニューの 5 番目の引数)
            If gstrAddParam.Length > 1 Then gstrTsutiDenpyo = gstrAddParam(1)

            FK01_WriteOpeLog("起動", "")

            'メールの宛先・CC・BCC・返信先 (MailSending が読む) を空に
            MDL_F81_001.m_Mail.Initialize()

            Dim frm As New FRM_F81_001()
            ' A form that sets DialogResult to Abort is disposed without being run.
            If frm.DialogResult <> DialogResult.Abort Then
                Application.Run(frm)
            Else
                frm.Dispose()
            End If

            ' An exception skips this call and goes straight to the Catch.
            FK01_Finalize()

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ToString()
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Releases the mutex on every path once it was acquired.
            If blnMutex Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
