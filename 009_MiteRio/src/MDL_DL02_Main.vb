Imports System.Threading
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DL.Tests")>

''' <summary>
''' 出荷指示書 スタートアップ。画面、詳細設定（FRM_DL02_002）、MDL_DL02_001 が共に使う条件と一覧の表を持つ。
''' </summary>
Module MDL_DL02_Main

    ''' <summary>メッセージボックスに表示するタイトル</summary>
    Public Const C_MSGBOX_TITLE As String = "出荷指示書"
    ''' <summary>自プログラムのプログラムID</summary>
    Public Const C_PG_ID As String = "DL02"

    ''' <summary>抽出・印字条件</summary>
    Public m_Joken As MDL_DL02_001.Joken
    ''' <summary>ini（セクション FRM_DL02_001）のキー: 出荷指示書のプリンタ名</summary>
    Public m_iniKeyPrinterNm() As String = {"PrinterNm_Syukko"}
    ''' <summary>ini のキー: 出荷指示書を印刷する "1"／しない "0"</summary>
    Public m_iniKeyInsatuOn() As String = {"InsatuOn_Syukko"}

    ''' <summary>一覧の受注（GetData_Denpyo）</summary>
    Public m_dtDenpyo As DataTable
    ''' <summary>印刷する受注の明細（GetData_Meisai）</summary>
    Public m_dtMeisai As DataTable
    ''' <summary>一覧で発行にチェックした受注（列 JDATA_NO）</summary>
    Public m_dtPrintOn As DataTable

    ''' <summary>
    ''' The mutex is held for the whole run and released only by the Finally in Main.
    ''' </summary>
    Private m_mutex As Mutex        'アプリケーションの2重起動を防ぐ

    Public Sub Main()

        Dim strErr As String = ""
        Dim isSuccess As Boolean = False

        ' The mutex name is the executable's folder and file name with every backslash removed,
        ' because a backslash in a mutex name marks a namespace prefix; a copy in another folder
        ' therefore gets a different name.
        Try
            'Mutexの名前は実行ファイルのパスから作成
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' WaitOne(0) does not wait: if another process already owns the mutex, this start
            ' shows a message and ends.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' isSuccess is set only once the mutex is owned, so the Finally releases only a mutex
            ' this process holds.
            isSuccess = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' The program ID is set before the form runs, because its Load uses it for the
            ' active-program update and for the template file name.
            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErr) <> 0 Then Exit Sub

            FK01_WriteOpeLog("起動", "")

            ' Run returns only when the form closes, and FK01_Finalize follows only that normal
            ' return.
            Application.Run(New FRM_DL02_001)

            '終了処理
            FK01_Finalize()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' The message combines the exception text with this method's signature.
            strErr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ToString()
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If isSuccess Then m_mutex.ReleaseMutex()
        End Try

    End Sub

End Module
