Imports System.Threading
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DL.Tests")>

''' <summary>
''' 見積書 スタートアップ。画面と詳細設定（FRM_DL01_002）が共に使う条件と ini のキーを持つ。
''' </summary>
Module MDL_DL01_Main

    ''' <summary>メッセージボックスに表示するタイトル</summary>
    Public Const C_MSGBOX_TITLE As String = "見積書"
    ''' <summary>自プログラムのプログラムID</summary>
    Public Const C_PG_ID As String = "DL01"

    ''' <summary>抽出・印字条件</summary>
    Public m_Joken As MDL_DL01_001.Joken
    ''' <summary>ini（セクション FRM_DL01_001）のキー: プリンタ名（0 控、1 正）</summary>
    Public m_iniKeyPrinterNm() As String = {"PrinterNm_Hikae", "PrinterNm_Sei"}
    ''' <summary>ini のキー: 印刷する "1"／しない "0"（0 控、1 正）</summary>
    Public m_iniKeyInsatuOn() As String = {"InsatuOn_Hikae", "InsatuOn_Sei"}

    ''' <summary>
    ''' The mutex is held from startup until Main's Finally block.
    ''' </summary>
    Private m_mutex As Mutex        'アプリケーションの2重起動を防ぐ

    Public Sub Main()

        Dim strErr As String = ""
        Dim isSuccess As Boolean = False

        Try
            'Mutexの名前は実行ファイルのパスから作成
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' WaitOne(0) returns at once, and False means another process already holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' isSuccess is set only once the mutex is owned, so Finally releases only a mutex this
            ' process holds.
            isSuccess = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' FRM_DL01_001's Load later passes gstrPgID to FK01_UpdateActivePG.
            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErr) <> 0 Then Exit Sub

            FK01_WriteOpeLog("起動", "")

            ' Application.Run blocks until the form closes. FK01_Finalize after it is skipped if
            ' an exception is thrown.
            Application.Run(New FRM_DL01_001)

            '終了処理
            FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of a new trace is Main itself, so the message names Main rather than the
            ' method that threw.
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
