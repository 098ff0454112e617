' Starts the staff master maintenance program and holds state shared by its forms. Main builds a
' mutex name from the executable's folder and assembly name, so a second instance of the same
' executable shows a warning and stops. Otherwise it sets the program ID, runs the common
' initialization, logs the startup and runs StaffRegistrationForm as the message loop, then
' finalizes. Any exception becomes a message that Finally shows, and the mutex is released only if
' it was acquired. The module fields hold the exclusive-control class instances, a usage-category
' list and permission flags.
Imports System.Threading
''' <summary>
''' 担当者マスタメンテ用スタートアップ
''' </summary>
''' <update>2015/07/08 担当者追加対応</update>
Module MDL_M29_Main

    ''' <summary>'メッセージボックスに表示するタイトル</summary>
    Public Const C_MSGBOX_TITLE As String = "担当者登録"
    ''' <summary>'自プログラムのプログラムID</summary>
    Public Const C_PG_ID As String = "M29"

    ''' <summary>
    ''' Created and claimed in Main and released in its Finally block.
    ''' </summary>
    Private m_mutex As Mutex        'アプリケーションの2重起動を防ぐ

    '2015/07/08 担当者追加対応 START -----------------------------------+
    '
    '    ※開発を容易にするため遷移方法を大幅に変更しました。
    '
    '   一覧画面への初期遷移は検索処理で行います。
    '
    '   一覧又は登録画面で操作した後は
    '　 メニューに戻るまで一覧再表示を行わないことで
    '   遷移するたびにマスタを取り直すことを防止しています。
    '
    '-------------------------------------------------------------------+

    ''' <summary>'事業マスタの排他制御クラス</summary>
    Public m_clsJg As CLS_M20_Jigyou
    Public m_clsBk As CLS_M28_Buka
    Public m_clsTn As CLS_M29_Tanto

    ''' <summary>
    ''' Starts empty; nothing in this module fills it.
    ''' </summary>
    Public m_listSiyoKbn As New List(Of MstDef.gtypValList) '使用区分リスト

    '弥生仕訳帳連携対応 弥生権限保持用変数 ADD BEGIN
    ''' <summary>'弥生仕訳帳連携処理へのアクセス権限</summary>
    Public m_canUseYayoi As Boolean

    ''' <summary>
    ''' These flags are False until something assigns them.
    ''' </summary>
    Public m_canUseBugyo_i As Boolean
    Public m_canUseDaijin As Boolean
    Public m_canUseMitApproval As Boolean               '見積承認
    Public m_canUseJyuApproval As Boolean               '受注承認
    Public m_canUseUriApproval As Boolean               '売上承認
    Public m_canUseHtuApproval As Boolean               '発注承認
    Public m_canUseSirApproval As Boolean               '仕入承認

    'IDQの追加 lock端末(排他制御) 保持用変数追加 START
    Public m_kengenHyj As Boolean    '見積書情報(E04) 表示権限
    Public m_kengenAdd As Boolean    '見積書情報(E04) 追加権限
    Public m_kengenEdt As Boolean    '見積書情報(E04) 編集権限
    Public m_kengenDel As Boolean    '見積書情報(E04) 削除権限
    'IDQの追加 lock端末(排他制御) 保持用変数追加 end
    '弥生仕訳帳連携対応 弥生権限保持用変数 ADD END

    ''' <summary>
    ''' 担当者マスタメンテ用 スタートアップモジュール
    ''' </summary>
    Public Sub Main()

        '一時エラー変数
        Dim strErr As String = ""

        'アプリケーション多重起動チェック用Mutexクラス
        Dim mutexName As String
        ' Controls the release in Finally, because calling ReleaseMutex on a mutex this thread
        ' does not own throws.
        Dim isSuccess As Boolean = False

        Try
            isSuccess = False
            'Mutexの名前は実行ファイルのパスから作成
            mutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            'Mutexクラスの作成
            m_mutex = New System.Threading.Mutex(False, mutexName)

            'Mutexの所有権を要求する
            If m_mutex.WaitOne(0, False) = False Then
                isSuccess = False
                System.Windows.Forms.MessageBox.Show("このアプリケーションを複数起動することはできません", _
                    C_MSGBOX_TITLE, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                ' No message loop is running yet, so Main falls through to Finally and returns.
                Windows.Forms.Application.Exit() '終了
            Else
                isSuccess = True

                'VisualStyleを有効にする 
                Windows.Forms.Application.EnableVisualStyles()

                'TextRendererクラスを使用する場合、必要 
                Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

                '自プログラムのプログラムIDをセット
                FK01.gstrPgID = C_PG_ID

                '初期処理
                If FK01_Initialize(True, strErr) <> 0 Then
                    ' Finally still runs: it shows strErr if that is non-empty and releases the
                    ' mutex.
                    Exit Sub
                End If

                '操作ログ出力
                FK01_WriteOpeLog("起動", "")

                '一覧画面を開く
                Using frmM29 As New StaffRegistrationForm
                    'アクセス権無しの場合はメニューに戻る 
                    If Not (frmM29.DialogResult = DialogResult.Abort) Then
                        'アプリケーションを実行する 
                        Windows.Forms.Application.Run(frmM29)
                    End If

                End Using

                '終了処理
                Call FK01_Finalize()
            End If
        Catch ex As Exception
            ' Frame 0 is Main itself, not where the exception was thrown, so the message names
            ' Main's signature.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        sf.GetMethod.ToString()
        Finally

            If strErr <> "" Then
                '異常終了メッセージ
                MessageBox.Show(strErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            'Mutexを解放する
            If isSuccess Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
