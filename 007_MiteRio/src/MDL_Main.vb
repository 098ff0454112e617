' Starts the stocktaking-input application. Main first claims a named mutex so that a second copy
' started from the same folder stops at once. It then sets the program ID, runs FK01_Initialize,
' and shows FRM_D51_001 as the form of the message loop, calling FK01_Finalize when that loop
' ends. Any error text, from initialization or from an exception, is gathered in strErrMsg and
' shown once in Finally, which also releases the mutex only if this process acquired it. m_Joken
' is the condition set that StocktakingQueries reads when it builds its SQL.
Option Explicit On

Module MDL_Main
#Region " Definition of types "
    ''' <summary>メモリ型定義</summary>
    Structure typSettei
        Dim Hyoji_ItemName As List(Of String)  '表示項目　項目名
        Dim Hyoji_ItemValue As List(Of Boolean)   '表示項目  表示"1"、非表示"0"
        Dim Kinou_ItemName As List(Of String)  '機能項目　項目名
        Dim Kinou_ItemValue As List(Of Boolean)   '機能項目  表示"1"、非表示"0"
        Dim FromFontSize As Single
        ''' <summary>変数初期化処理</summary>
        ''' <example>Call Initialize()</example>
        Public Sub Initialize()
            Hyoji_ItemName = New List(Of String)  '表示項目　項目名
            Hyoji_ItemValue = New List(Of Boolean)   '表示項目  表示"1"、非表示"0"
            Kinou_ItemName = New List(Of String)  '機能項目　項目名
            Kinou_ItemValue = New List(Of Boolean)   '機能項目  表示"1"、非表示"0"
            FromFontSize = 9.75F  '初期フォントサイズ=9.75
        End Sub
    End Structure
#End Region

#Region "定数定義譲"
    Public Const C_MSGBOX_TITLE As String = "棚卸入力"
    Public Const C_PG_ID As String = "D51" 'PG_ID
#End Region

#Region "メンバー変数"
    '２重起動防止用
    Private m_mutex As System.Threading.Mutex
    '条件クラス
    Public m_Joken As StocktakingQueries.Joken
#End Region

#Region "グローバル変数"
    '環境設定変数
    Public g_Settei As typSettei
#End Region

#Region "メインプロシージャー"
    ''' <summary> メインプロシージャー </summary>
    ''' <remarks></remarks>
    Public Sub Main()

        Dim strErrMsg As String = ""
        Dim strMutexName As String      '２重起動チェックに使う名前
        Dim blnMutex As Boolean = False

        Try
            'このアプリケーションが既に起動されているか
            '簡単なメニューが起動している場合は2つ目は起動しない
            blnMutex = False
            ' The name is the executable's full path with every backslash removed, because a
            ' backslash in a mutex name is read as a namespace separator such as Global\ or
            ' Local\; copies started from different folders get different names and do not block
            ' each other.
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strMutexName)
            ' WaitOne(0) tests the mutex without waiting, and False means another process already
            ' holds it; the message loop has not started yet, so the Exit Sub ends the program.
            If m_mutex.WaitOne(0, False) = False Then
                'すでに起動していると判断
                blnMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call Application.Exit()
                Exit Sub
            End If
            blnMutex = True

            System.Windows.Forms.Application.EnableVisualStyles()

            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

            'PG_ID設定
            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Try
            End If

            '操作ログ書き込み（開始）
            Call FK01_WriteOpeLog("起動", "")

            'Boot
            Dim OwnForm As New FRM_D51_001()      '画面の作成
            ' If building the form already set DialogResult to Abort, the form is disposed instead
            ' of run.
            If OwnForm.DialogResult <> System.Windows.Forms.DialogResult.Abort Then
                System.Windows.Forms.Application.Run(OwnForm)
            Else
                OwnForm.Dispose()
            End If

            '終了処理
            Call FK01_Finalize()

        Catch ex As Exception
            'エラーメッセージを表示
            Dim objStackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ToString
            Exit Try
        Finally
            If strErrMsg <> "" Then
                '例外が発生した場合
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' ReleaseMutex is reached only after WaitOne succeeded, since releasing a mutex the
            ' thread does not own throws.
            If blnMutex = True Then
                '２重起動チェック用オブジェクトを開放する
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
#End Region
End Module
