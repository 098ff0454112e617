Imports System.Threading
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("LS32LU32.Tests")>

''' <summary>
''' 前払残高一覧表 スタートアップ
''' </summary>
Module MDL_LS32_Main

    ''' <summary>メッセージボックスに表示するタイトル</summary>
    Public Const C_MSGBOX_TITLE As String = "前払残高一覧表"
    ''' <summary>自プログラムのプログラムID</summary>
    Public Const C_PG_ID As String = "LS32"
    ''' <summary>メッセージの改行、空行</summary>
    Public Const C_CrLf As String = vbCrLf
    Public Const C_CrLf2 As String = vbCrLf & vbCrLf

    ''' <summary>画面の抽出条件（MDL_LS32_001 が読む）</summary>
    Public m_Joken As MDL_LS32_001.Joken
    ''' <summary>集計中の処理中表示（MDL_LS32_001 が進める）</summary>
    Public m_frmSyori As FRM_COM09_001

    ''' <summary>
    ''' Kept at module level so the mutex stays owned while the form runs, and Finally can release
    ''' it.
    ''' </summary>
    Private m_mutex As Mutex        'アプリケーションの2重起動を防ぐ

    Public Sub Main()

        Dim strErr As String = ""
        Dim isSuccess As Boolean = False

        Try
            'Mutexの名前は実行ファイルのパスから作成
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A timeout of 0 does not wait: False means another process already owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' isSuccess means this process owns the mutex, so Finally releases it only in that
            ' case. The early exit above skips the release.
            isSuccess = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' gstrPgID must be set before FK01_Initialize and before the form's Load, which passes
            ' it to FK01_UpdateActivePG.
            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErr) <> 0 Then Exit Sub

            FK01_WriteOpeLog("起動", "")

            ' Run blocks until the form closes, and FK01_Finalize runs after that.
            Application.Run(New FRM_LS32_001)

            '終了処理
            FK01_Finalize()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ToString()
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If isSuccess Then m_mutex.ReleaseMutex()
        End Try

    End Sub

End Module
