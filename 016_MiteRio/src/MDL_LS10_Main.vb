Imports System.Threading

''' <summary>
''' 支払締切処理 スタートアップ
''' </summary>
Module MDL_LS10_Main

    ''' <summary>
    ''' Used as the title of every message box in this program, including those of the forms.
    ''' </summary>
    Public Const C_MSGBOX_TITLE As String = "支払締切処理"
    ''' <summary>
    ''' Copied into FK01.gstrPgID before FK01_Initialize runs.
    ''' </summary>
    Public Const C_PG_ID As String = "LS10"

    ''' <summary>支払額参考画面 (FRM_LS10_002) に渡す支払先</summary>
    Public Structure gtypSansyoInfo
        Public SIHSK_CD As String       '支払先コード
        Public SIHSK_RM As String       '支払先略称
        Public KON_SIME_YMD As String   '今回支払締切日
        Public ST_SHZN_YMD As String    '支払締切・開始残高日
        Public ST_SHZN_KIN As Decimal   '支払締切・開始残高
    End Structure

    ''' <summary>
    ''' FRM_LS10_002 reads this in its constructor, so it must be filled before that form is
    ''' created.
    ''' </summary>
    Public g_SansyoInfo As gtypSansyoInfo

    Private m_mutex As Mutex        '二重起動防止

    Public Sub Main()
        Dim strErr As String = ""
        Dim isSuccess As Boolean = False

        Try
            ' The mutex name is the install directory plus the executable name with all
            ' backslashes removed, since a backslash in a mutex name is read as a namespace
            ' prefix. One copy can run per install folder.
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' WaitOne(0) does not block and returns False when another process already owns the
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Try
            End If
            ' isSuccess only records that the mutex is owned, so the Finally block releases it
            ' only in that case.
            isSuccess = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            FK01.gstrPgID = C_PG_ID
            ' Exit Try leaves any message from FK01_Initialize in strErr for the Finally block to
            ' show.
            If FK01_Initialize(True, strErr) <> 0 Then Exit Try

            FK01_WriteOpeLog("起動", "")
            Using frm As New FRM_LS10_001
                ' The main form's constructor may have set Abort; in that case the message loop is
                ' not started.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            ' Reached only when no exception occurred.
            FK01_Finalize()
        Catch ex As Exception
            strErr = ex.Message & vbCrLf & vbCrLf & "MDL_LS10_Main" & vbCrLf & "Main"
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If isSuccess Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
