' Starts the product profit and loss list program as a single instance. Main claims a named mutex,
' then runs the shared initialisation, logs the start and shows ProductProfitLossForm as the main
' window. It finishes with the shared closing step. Any message left in strMsg is shown once in
' the Finally block, which releases the mutex only when this process holds it.
Option Explicit On

Imports System.Threading

Module MDL_LZ21_Main
    Public Const C_MSGBOX_TITLE As String = "商品損益一覧表"
    Public Const ProgramId As String = "LZ21"
    Public m_Joken As ProductProfitSql.Joken = New ProductProfitSql.Joken
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Dim HinKbn1 As String
    Dim HinKbn2 As String
    Dim HinKbn3 As String
    Dim HinKbn4 As String
    Dim HinKbn5 As String

    'Mutexオブジェクト
    Dim m_mutex As Mutex

    Public Sub Main()
        Dim strMsg As String = ""       'エラーメッセージ

        'Mutexで初期所有権を要求し、アプリケーションが起動されているときは、
        '初期所有権が取得できないようにする
        Dim mutexName As String
        Dim blnFlg As Boolean = False


        Try
            blnFlg = False
            ' The name is built from the install folder and the executable name, so copies in
            ' different folders do not block each other. Backslashes are removed because named
            ' kernel objects treat them as namespace separators.
            mutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Mutex(False, mutexName)
            ' A zero timeout tests ownership without waiting. False means another process already
            ' owns this name, so blnFlg stays False and the mutex is never released here.
            If Not m_mutex.WaitOne(0, False) Then
                blnFlg = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                blnFlg = True

                'アプリケーション全体で一度だけ実行
                Application.EnableVisualStyles()                    'コントロールのビジュアルスタイル要素を有効
                Application.SetCompatibleTextRenderingDefault(False)     'アプリケーション内のコントロールのレンダリングする時に使用するデフォルトのテキストレンダリングエンジンを設定
                gstrPgID = ProgramId      'PG_IDをセット

                '共通最初処理
                If FK01_Initialize(True, strMsg) <> 0 Then
                    ' Leaving here skips the log, the form and FK01_Finalize, and whatever strMsg
                    ' holds is shown in Finally.
                    Exit Try
                End If

                '操作ログ出力
                Call FK01_WriteOpeLog("起動", "")

                'フォーム起動
                Using frmWindow As New ProductProfitLossForm

                    'ウィンドウモードの正常終了確認（表示終了）
                    If frmWindow.DialogResult <> DialogResult.Abort Then
                        Application.Run(frmWindow)

                    End If

                End Using

                '共通最後処理
                Call FK01_Finalize()

            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & st.GetMethod.ToString
        Finally
            'エラー発生（エラーメッセージがある）
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' ReleaseMutex throws when the caller does not own the mutex, hence the ownership
            ' flag.
            If blnFlg = True Then
                'アプリケーションが終了しようとするときに、Mutexを解放する
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
