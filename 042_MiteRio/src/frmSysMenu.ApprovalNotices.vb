' Part of the main menu form: it starts companion executables and shows notices about documents
' waiting for approval. The operation-log item and the notice links follow one launch sequence.
' They disable the form and start the progress animation, register the program ID with
' FK01_FncEntry_PGID unless the terminal is AS01, start the executable with the operator details
' as arguments, and then start bgWorker. A start that fails clears the registration and enables
' the form again. Timer1_Tick drops the old ApproveLinkLabel array and calls SyouninTsuti, which
' asks textKousin for a pending count for each document kind and stacks one link per nonzero
' count. Each link's Tag carries its document kind into ApproveLinkLabel_Click.
Imports System.Windows.Forms
Imports JRO
Imports FKCom
Imports FKCom.Com01Con
Imports FKCom.Com01Def
Imports FKCom.Com01Def.ADO
Imports FKCom.Com01Def.EOF
Imports FKCom.Com01Def.CmdType
Imports FKCom.Com05Con
Imports FKCom.FK01


Partial Public Class frmSysMenu
    Inherits System.Windows.Forms.Form


    ' ************************************************************************************************
    '   機能      : 操作ログメニュークリック時の処理
    '   返り値    : なし
    '   機能説明  : 
    '   備考      :
    ' ************************************************************************************************
    Private Sub menuItemopelog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemOpelog.Click

        ' Starts program C16 from its row in m_dsPg. Every Exit Try and every Exit Sub inside the
        ' Try still runs the Finally, which enables the form again and shows any text in
        ' strMsgErr, so a message must be set before leaving.
        Dim strMsgErr As String = ""
        Const strPGID As String = "C16"
        Dim strPGNM As String
        Dim strPGFile As String
        Dim intRetCD As Integer
        Dim intRet As Integer
        Dim IntHWnd As IntPtr
        Dim bytakosagari As Boolean 'True/False=多重起動あり/なし
        Dim strMsgParent As String = "" '他PCの起動PG名称=第3のステップで設定するMSGに使用する
        Dim strMsgChild As String = "" ' 他PCの起動PGID　
        Dim strOperationMan As String

        Try

            ' mstrPgid is emptied first so that the Finally only clears a registration made by
            ' this click, never one left over from an earlier launch.
            strMsgErr = ""

            '----------------------------------------------------------------------
            ' バグ改修1616 2015/07/13 START
            '----------------------------------------------------------------------
            mstrPgid = ""
            '----------------------------------------------------------------------
            ' バグ改修1616 2015/07/13 END
            '----------------------------------------------------------------------

            'コントロール使用不可(砂時計カーソル) ->進捗管理に追加処理 2013/03/04
            Me.Enabled = False
            ' The form stays disabled until an early exit below or the Finally enables it again.
            Me.Cursor = Cursors.WaitCursor

            '進捗管理開始
            Ani_ProgressRev1.StartDsp()

            sender.GetType()

            'プログラムIDよりレコードを検索し、該当行を取り出す
            Dim drSet As DataRow
            ' Rows.Find looks up the table's primary key and returns Nothing when no row matches,
            ' which leads to the message below; it throws when the table has no primary key.
            drSet = m_dsPg.Tables(0).Rows.Find(strPGID)

            'レコードがなかった場合
            If drSet Is Nothing Then
                strMsgErr = "クリックしたボタンのプログラム情報が見つかりません"
                Exit Try
            End If

            'プログラム名称を取得
            strPGNM = Trim(CType(drSet("PG_NM"), String))

            '実行Fileのフル名を作成する 追加 2013/02/07
            strPGFile = "FkHb_" + CType(drSet("PG_ID"), String) + ".exe"

            '既に起動されていないか
            intRetCD = FK01_FncCheckHyojiPG(strPGID, IntHWnd, strMsgErr) ' 0だったら起動してない 
            ' FK01_FncCheckHyojiPG returns 15 when C16 is already shown and puts its window in
            ' IntHWnd. That window is brought to the front and nothing new is started. Any other
            ' code goes on to the check by executable path.
            If intRetCD = 15 Then
                '起動されてた場合
                'PGを前面に表示する
                If FK01_FncToTopGamen(IntHWnd, strMsgErr) < 0 Then
                    ' If the window cannot be raised, the Finally shows the strMsgErr filled by
                    ' FK01_FncToTopGamen.
                    Exit Try
                End If
                'コントロール使用可能
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                '進捗管理終了
                Ani_ProgressRev1.EndDsp()
                Exit Sub
            End If

            '実行ファイル検索　2013/02/07
            Dim FullPath As String = ""
            ' Com05_PathBuild joins the program directory with a name such as FkHb_C16.exe to make
            ' FullPath. The process scan compares against this path, and it is also the file that
            ' gets started.
            Call Com05_PathBuild(gstrExeDirNm, strPGFile, FullPath)

            ' This is a second check, by path. A running process whose main module file equals
            ' FullPath is activated instead of starting another copy. The empty Catch means a scan
            ' that fails only lets the launch go ahead.
            Try

                '全てのプロセスを取得
                Dim ps As System.Diagnostics.Process
                For Each ps In System.Diagnostics.Process.GetProcesses()
                    'プロセス名の取得
                    Dim Process2NameAry As String
                    ' MainModule throws Win32Exception for processes this one may not inspect,
                    ' such as system processes. Those get an empty name, so the loop goes on to
                    ' the next process.
                    Try
                        Process2NameAry = ps.MainModule.FileName
                    Catch ex As System.ComponentModel.Win32Exception
                        Process2NameAry = ""
                    End Try
                    ' This is plain string equality: the match is case-sensitive and needs
                    ' FullPath written the same way as the module path.
                    If Process2NameAry = FullPath Then
                        FK01_WriteJikkoLog("プロセスからアクティブにしました " + FullPath)
                        ' AppActivate with a process ID gives focus to that process's main window.
                        AppActivate(ps.Id) 'プロセスIDの取得
                        'コントロール使用可能
                        Me.Enabled = True
                        Me.Cursor = Cursors.Default
                        '進捗管理終了
                        Ani_ProgressRev1.EndDsp()
                        Exit Sub

                    End If
                Next
            Catch ex As Exception
            End Try


            ' The start arguments are company code, operator, terminal and terminal name, joined
            ' by single spaces.
            strOperationMan = FK01.gstrKaiCd + " " + FK01.gstrInpMan + " " + FK01.gstrTanmatu + " " + FK01.gstrTanmatuName


            ' バグ改修1616 2015/07/13 START
            '後付処理 2013/03/07
            If FK01.gstrTanmatu <> "AS01" Then
                intRet = FK01_FncEntry_PGID(strPGID, strMsgParent, strMsgChild, strMsgErr, bytakosagari)
                ' 0 means the ID was registered; it is kept in mstrPgid so it can be rolled back.
                ' A positive value means another program blocks it, and bytakosagari tells whether
                ' the blocker is on display here or running on another terminal. Any other value
                ' leaves with the text FK01_FncEntry_PGID put in strMsgErr.
                Select Case intRet
                    Case 0
                        'PGID登録成功
                        mstrPgid = strPGID
                    Case Is > 0
                        If bytakosagari = True Then
                            strMsgErr = "『" & strMsgChild & "』 " & "が表示中のため、" & ControlChars.CrLf & _
                                   "『" & strPGNM & "』 を起動することはできません。"
                        Else
                            strMsgErr = "他の端末で 『" & strMsgChild & "』 が起動されているため、" & ControlChars.CrLf & _
                                    "この端末で 『" & strPGNM & "』 を起動することはできません。"
                        End If
                        ' Exit Sub inside the Try still runs the Finally, which shows the message
                        ' built above. Nothing was registered, so mstrPgid is still empty.
                        Exit Sub
                    Case Else
                        Exit Try
                End Select
            End If
            ' バグ改修1616 2015/07/13 END


            If System.Diagnostics.Process.Start(FullPath, strOperationMan) Is Nothing Then
                ' Process.Start returns Nothing when no new process is started. A missing file
                ' throws instead, and the Catch reports it.
                strMsgErr = "プログラムの起動に失敗しました。" & ControlChars.CrLf + strMsgErr
                Exit Try
            Else


                'タイマー処理追加　2013/03/01
                bgWorker.RunWorkerAsync()
                ' The wait below starts only after bgWorker is running. RunWorkerAsync throws if
                ' the worker is still busy, and that reaches the Catch.
                Dim wntCount As Integer
                wntCount = 0


                'MenuFormの起動が完了し、最前面になるのを待つ
                Do
                    ' Checks for the new program's window every 100 ms through ReadPgHandle: 0
                    ' means found, 15 means not yet. After 51 misses, about 5.1 seconds, it stops
                    ' waiting and the handler ends without a message.
                    System.Threading.Thread.Sleep(100)
                    intRetCD = ReadPgHandle(strPGID, strMsgErr)  ' 0だったら見つけた
                    Select Case intRetCD
                        Case 0
                            Exit Do
                        Case 15
                            wntCount = wntCount + 1 '50回を超えて見つからない場合、強制終了
                            If wntCount > 50 Then
                                Exit Do
                            End If
                        Case Else
                            ' Any other code from ReadPgHandle leaves through the Finally. The
                            ' Finally shows its message and clears the registration, even though
                            ' the process was started.
                            Exit Sub
                    End Select

                Loop

            End If

        Catch ex As Exception
            ' Frame 0 of a trace taken here is this handler, so the message names this class and
            ' method rather than the place where the exception arose.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsgErr = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod().Name
        Finally
            'コントロール使用可能
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' On success the form is enabled again, but EndDsp is called only on this error path,
            ' together with the rollback of the registration.
            If strMsgErr <> "" Then
                ' The start failed (Process.Start throws for a missing exe): undo this start's
                ' registration and stop the progress, as btnSyori_Click does.
                If mstrPgid <> "" Then FK01_FncClear_PGID(mstrPgid, "")
                Ani_ProgressRev1.EndDsp()
                MessageBox.Show(strMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


        End Try
    End Sub

    ''' <summary>
    ''' Starts a support executable from a Manual folder. The path is relative to the current
    ''' working directory, not to the executable's own folder, and a failure such as a missing file
    ''' is shown as a message.
    ''' </summary>
    Private Sub ToolStripMenuItem_LornefenSupport_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_LornefenSupport.Click

        Dim strMsgErr As String = ""

        Try
            System.Diagnostics.Process.Start("..\Manual\lornefen_Suport.exe")


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsgErr = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod().Name
        Finally
            If strMsgErr <> "" Then
                MessageBox.Show(strMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim strMsgErr As String = "" 'エラーメッセージ
        ' Nothing is rebuilt when approval is switched off entirely or for all five document
        ' kinds; the labels from the last build stay on the panel.
        Try


            '「使用しない」時は処理をしない
            If gunySYOUNIN_OPTION = genmSyouninOption.Nasi Or _
                (gunyMIT_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff And _
                 gunyJYU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff And _
                 gunyURI_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff And _
                 gunyHTU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff And _
                 gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff) Then
                Exit Sub
            End If

            ' The six slots match ReDim ApproveLinkLabel(5) in SyouninTsuti: slot 0 is the heading
            ' and slots 1 to 5 hold one label per document kind.
            For i As Integer = 0 To 5
                ' Slots left Nothing are ignored by Controls.Remove. The rest are disposed too, since
                ' SyouninTsuti makes new labels.
                Me.pnlInfoMain.Controls.Remove(ApproveLinkLabel(i))
                If ApproveLinkLabel(i) IsNot Nothing Then ApproveLinkLabel(i).Dispose()
            Next

            ' Layout starts at x 4, y 8, and SyouninTsuti moves the point down row by row. The
            ' approver flag it returns is not used here.
            Dim po_xy As New Point(4, 8)
            Dim PO_IsApprover As Boolean = True
            SyouninTsuti(po_xy, PO_IsApprover)

        Catch ex As Exception
            Dim st As New StackTrace(True)
            Dim sf As StackFrame = st.GetFrame(0)
            strMsgErr = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod().Name
        Finally
            ' While the rebuild keeps failing, each tick shows its own message box.
            If strMsgErr <> "" Then
                MessageBox.Show(strMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ' ************************************************************************************************
    '   1078 関数追加 2016/04/15
    ' ************************************************************************************************
    Public Function textKousin(ByVal PI_Den_Syurui As Integer, ByRef PO_Kensuu As Integer, ByRef PO_IsApprover As Boolean) As String
        ' *** 宣言部 ***
        Const C_SUB_NAME As String = "textKousin" 'モジュール名(必要に応じて)

        ' Takes the document kind PI_Den_Syurui: 0 estimates, 1 orders received, 2 sales, 3
        ' purchase orders, 4 purchases. It checks whether the logged-in employee approves that
        ' kind and, if so, fetches the pending count. For a kind that is switched off, a
        ' non-approver, or a value outside 0 to 4, PO_Kensuu is left as the caller set it and
        ' PO_IsApprover stays False.
        Dim strMsgErr As String = "" 'エラーメッセージ
        ' intErrLine never changes, so the function returns -255 converted to text, and both
        ' callers in this file ignore the result.
        Dim intErrLine As Integer = -255 '例外発生行番号

        Try
            ' Set to False first, so a disabled kind or a failed query reports that the employee
            ' is not an approver.
            PO_IsApprover = False

            ' Every query goes through gcnnMain, the shared main connection. Results land in the
            ' form-level m_ds, which is replaced before each query.
            Dim gcnn As Com01
            Dim strSql As String
            Dim ret As Com01Def.Com01Err
            Dim wstrKengen As String

            'サーチボックスの連続作成停止防止のための対応 通番123 2015/07/09 START
            gcnn = gcnnMain
            'サーチボックスの連続作成停止防止のための対応 通番123 2015/07/09 END


            Select Case PI_Den_Syurui
                ' Each case has the same shape. First comes the approver query from
                ' MakeSql_*_Tanto: Ok and Inv (no rows) both pass, and any other result stops with
                ' a message. Then, only when the result was not Inv, comes the count query from
                ' CountSql_*_Tanto.
                Case 0
                    '見積メニュー
                    '見積承認する=Truthの場合
                    If gunyMIT_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                        m_ds = New DataSet

                        '該当ログイン社員が見積承認担当者かを取得する
                        strSql = MakeSql_MIT_Tanto()

                        '見積承認担当者へレベル変更
                        ret = gcnn.ExecuteAdapter(strSql, m_ds, "")
                        Select Case ret
                            Case Com01Def.Com01Err.Ok
                            Case Com01Def.Com01Err.Inv
                                '取得データなし
                            Case Else
                                'エラー
                                strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                Exit Try
                        End Select

                        ' Inv means the approver query found no row for this employee, so they do
                        ' not approve this kind and no count is fetched.
                        If ret <> Com01Def.Com01Err.Inv Then

                            PO_IsApprover = True

                            '該当ログイン社員が見積承認担当者だったら
                            '見積承認担当者へレベル変更件数を取得する
                            wstrKengen = ""
                            m_ds = New DataSet
                            ' PO_Kensuu is passed to CountSql_MIT_Tanto, and m_ds is not read
                            ' after the query. The count the caller sees therefore arrives through
                            ' that argument, not from the result here.
                            strSql = CountSql_MIT_Tanto(PO_Kensuu)

                            ret = gcnn.ExecuteAdapter(strSql, m_ds, "")

                            Select Case ret
                                Case Com01Def.Com01Err.Ok
                                Case Com01Def.Com01Err.Inv
                                    '取得データなし
                                Case Else
                                    'エラー
                                    strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                    Exit Try
                            End Select

                        End If


                    End If
                ' Cases 1 to 4 repeat case 0, each with its own setting flag and query builders.
                Case 1
                    '受注メニュー
                    If gunyJYU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                        m_ds = New DataSet

                        '該当ログイン社員が受注承認担当者かを取得する
                        strSql = MakeSql_JYU_Tanto()

                        '受注承認担当者へレベル変更
                        ret = gcnn.ExecuteAdapter(strSql, m_ds, "")
                        Select Case ret
                            Case Com01Def.Com01Err.Ok
                            Case Com01Def.Com01Err.Inv
                                '取得データなし
                            Case Else
                                'エラー
                                strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                Exit Try
                        End Select

                        If ret <> Com01Def.Com01Err.Inv Then

                            PO_IsApprover = True
                            '該当ログイン社員が受注承認担当者だったら
                            '受注承認担当者へレベル変更件数を取得する
                            m_ds = New DataSet
                            strSql = CountSql_JYU_Tanto(PO_Kensuu)

                            ret = gcnn.ExecuteAdapter(strSql, m_ds, "")

                            Select Case ret
                                Case Com01Def.Com01Err.Ok
                                Case Com01Def.Com01Err.Inv
                                    '取得データなし
                                Case Else
                                    'エラー
                                    strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                    Exit Try
                            End Select
                        End If

                    End If
                Case 2
                    '売上メニュー
                    If gunyURI_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                        m_ds = New DataSet

                        '該当ログイン社員が売上承認担当者かを取得する
                        strSql = MakeSql_URI_Tanto()

                        '売上承認担当者へレベル変更
                        ret = gcnn.ExecuteAdapter(strSql, m_ds, "")
                        Select Case ret
                            Case Com01Def.Com01Err.Ok
                            Case Com01Def.Com01Err.Inv
                                '取得データなし
                            Case Else
                                'エラー
                                strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                Exit Try
                        End Select

                        If ret <> Com01Def.Com01Err.Inv Then

                            PO_IsApprover = True
                            '該当ログイン社員が売上承認担当者だったら
                            '売上承認担当者へレベル変更件数を取得する
                            m_ds = New DataSet
                            strSql = CountSql_URI_Tanto(PO_Kensuu)

                            ret = gcnn.ExecuteAdapter(strSql, m_ds, "")

                            Select Case ret
                                Case Com01Def.Com01Err.Ok
                                Case Com01Def.Com01Err.Inv
                                    '取得データなし
                                Case Else
                                    'エラー
                                    strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                    Exit Try
                            End Select
                        End If

                    End If
                Case 3
                    '発注メニュー
                    If gunyHTU_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                        m_ds = New DataSet

                        '該当ログイン社員が発注承認担当者かを取得する
                        strSql = MakeSql_HTU_Tanto()

                        '発注承認担当者へレベル変更
                        ret = gcnn.ExecuteAdapter(strSql, m_ds, "")
                        Select Case ret
                            Case Com01Def.Com01Err.Ok
                            Case Com01Def.Com01Err.Inv
                                '取得データなし
                            Case Else
                                'エラー
                                strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                Exit Try
                        End Select

                        If ret <> Com01Def.Com01Err.Inv Then

                            PO_IsApprover = True
                            '該当ログイン社員が発注承認担当者だったら
                            '発注承認担当者へレベル変更件数を取得する
                            m_ds = New DataSet
                            strSql = CountSql_HTU_Tanto(PO_Kensuu)

                            ret = gcnn.ExecuteAdapter(strSql, m_ds, "")

                            Select Case ret
                                Case Com01Def.Com01Err.Ok
                                Case Com01Def.Com01Err.Inv
                                    '取得データなし
                                Case Else
                                    'エラー
                                    strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                    Exit Try
                            End Select
                        End If

                    End If
                Case 4
                    '仕入メニュー
                    If gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                        m_ds = New DataSet

                        '該当ログイン社員が仕入承認担当者かを取得する
                        strSql = MakeSql_SIR_Tanto()

                        '仕入承認担当者へレベル変更
                        ret = gcnn.ExecuteAdapter(strSql, m_ds, "")
                        Select Case ret
                            Case Com01Def.Com01Err.Ok
                            Case Com01Def.Com01Err.Inv
                                '取得データなし
                            Case Else
                                'エラー
                                strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                Exit Try
                        End Select

                        If ret <> Com01Def.Com01Err.Inv Then

                            PO_IsApprover = True
                            '該当ログイン社員が仕入承認担当者だったら
                            '仕入承認担当者へレベル変更件数を取得する
                            m_ds = New DataSet
                            strSql = CountSql_SIR_Tanto(PO_Kensuu)

                            ret = gcnn.ExecuteAdapter(strSql, m_ds, "")

                            Select Case ret
                                Case Com01Def.Com01Err.Ok
                                Case Com01Def.Com01Err.Inv
                                    '取得データなし
                                Case Else
                                    'エラー
                                    strMsgErr = "ログイン担当者のデータの読み込みに失敗しました。"
                                    Exit Try
                            End Select
                        End If

                    End If
                ' Values outside 0 to 4 do nothing.
                Case Else
            End Select


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsgErr = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod().Name
        Finally
            If strMsgErr <> "" Then
                ' Errors are shown at once under C_MODULE_NAME. SyouninTsuti calls this five times
                ' per rebuild, so several failing kinds give several boxes.
                MessageBox.Show(strMsgErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

        Return intErrLine
    End Function

    ''' <summary>
    ''' Rebuilds ApproveLinkLabel from scratch: a heading at PO_xy, then one link label a row lower
    ''' for each kind 0 to 4 with a nonzero count. The caller must remove the previous labels first,
    ''' because ReDim drops their references. PO_xy comes back as the next free row, and
    ''' PO_IsApprover is True if the employee approves any kind.
    ''' </summary>
    Public Function SyouninTsuti(ByRef PO_xy As Point, ByRef PO_IsApprover As Boolean) As String
        ' *** 宣言部 ***
        Dim blnIsApprover As Boolean
        Dim strMsgErr As String = "" 'エラーメッセージ
        Dim intErrLine As Integer = -255 '例外発生行番号

        Dim wCount As Integer
        Dim i As Integer
        Dim approverNum As Integer

        Try
            PO_IsApprover = False

            Dim ctrSzBusyou As System.Drawing.Size
            Dim NowDay As DateTime = Date.Now
            ' ReDim gives six empty slots, 0 to 5. Kinds with no pending documents keep Nothing in
            ' their slot, which Timer1_Tick allows for.
            ReDim ApproveLinkLabel(5)
            ApproveLinkLabel(0) = New LinkLabel
            ApproveLinkLabel(0).Text = NowDay & "の承認待ち情報"
            ApproveLinkLabel(0).AutoSize = False
            ' A LinkArea of length 0 makes no part of the text a link, so the heading reads as
            ' plain black text. Its Click handler is still attached below.
            ApproveLinkLabel(0).LinkArea = New LinkArea(0, 0)
            ApproveLinkLabel(0).ForeColor = Color.Black
            ApproveLinkLabel(0).LinkBehavior = LinkBehavior.NeverUnderline '紐付けされている部分　通常時は下線を表示しない

            ' Math.Ceiling(16 / 32) is Ceiling(0.5) = 1, so every label's height is (1 + 1) * 6 =
            ' 12 pixels.
            Dim intHeight As Integer = (CInt(Math.Ceiling(16 / 32) + 1)) * 6
            ApproveLinkLabel(0).Size = New Size(207, intHeight)
            ApproveLinkLabel(0).Location = PO_xy
            Me.pnlInfoMain.Controls.Add(ApproveLinkLabel(0)) 'ApproveLinkLabelをpnlInfoMainに付加
            ctrSzBusyou = ApproveLinkLabel(0).Size '部署コントロールのサイズ
            PO_xy = ApproveLinkLabel(0).Location '現在表示されているグリッドの行位置を取得後
            ' Each next row starts 12 + 10 = 22 pixels lower: a heading at y 8 puts the first
            ' notice at y 30 and the second at y 52.
            wCount = PO_xy.Y + ctrSzBusyou.Height + 10
            PO_xy = New Point(4, wCount)
            AddHandler ApproveLinkLabel(0).Click, AddressOf ApproveLinkLabel_Click

            For i = 0 To 4
                ' Reset on each pass, because textKousin leaves the count untouched for kinds that
                ' are off or that the employee does not approve.
                approverNum = 0

                '伝票種類ごとの承認待ち件数を取得する
                textKousin(i, approverNum, blnIsApprover)
                If blnIsApprover Then
                    PO_IsApprover = True
                End If

                ' Kinds with a zero count get no label and take no row, so the notices that are
                ' shown stay packed together.
                If approverNum <> 0 Then '['件数に入れる
                    ApproveLinkLabel(i + 1) = New LinkLabel
                    '承認確認文を作成する
                    Select Case i
                        ' The Tags Approve0 to Approve4 are what ApproveLinkLabel_Click turns into
                        ' the document kind it passes to the approval program.
                        Case 0
                            ApproveLinkLabel(i + 1).Name = "LinkLabel_Approve_Mit"
                            ApproveLinkLabel(i + 1).Text = approverNum & "件の見積伝票が承認待ちです。"
                            ApproveLinkLabel(i + 1).Tag = "Approve0"

                        Case 1
                            ApproveLinkLabel(i + 1).Name = "LinkLabel_Approve_Jyu"
                            ApproveLinkLabel(i + 1).Text = approverNum & "件の受注伝票が承認待ちです。"
                            ApproveLinkLabel(i + 1).Tag = "Approve1"
                        Case 2
                            ApproveLinkLabel(i + 1).Name = "LinkLabel_Approve_Uri"
                            ApproveLinkLabel(i + 1).Text = approverNum & "件の売上伝票が承認待ちです。"
                            ApproveLinkLabel(i + 1).Tag = "Approve2"
                        Case 3
                            ApproveLinkLabel(i + 1).Name = "LinkLabel_Approve_Htu"
                            ApproveLinkLabel(i + 1).Text = approverNum & "件の発注伝票が承認待ちです。"
                            ApproveLinkLabel(i + 1).Tag = "Approve3"
                        Case 4
                            ApproveLinkLabel(i + 1).Name = "LinkLabel_Approve_Sir"
                            ApproveLinkLabel(i + 1).Text = approverNum & "件の仕入伝票が承認待ちです。" & vbCrLf & ""
                            ApproveLinkLabel(i + 1).Tag = "Approve4"
                    End Select
                    ApproveLinkLabel(i + 1).AutoSize = False
                    ' Unlike the heading, these labels keep the default LinkArea, so their whole
                    ' text acts as the link.
                    ApproveLinkLabel(i + 1).LinkBehavior = LinkBehavior.HoverUnderline  '紐付けされている部分(承認確認)の下線の初期化
                    intHeight = (CInt(Math.Ceiling(16 / 32) + 1)) * 6
                    ApproveLinkLabel(i + 1).Size = New Size(207, intHeight)
                    ApproveLinkLabel(i + 1).Location = PO_xy
                    Me.pnlInfoMain.Controls.Add(ApproveLinkLabel(i + 1)) 'ApproveLinkLabelをpnlInfoMainに付加
                    ctrSzBusyou = ApproveLinkLabel(i + 1).Size '部署コントロールのサイズ
                    PO_xy = ApproveLinkLabel(i + 1).Location '現在表示されているグリッドの行位置を取得後
                    wCount = PO_xy.Y + ctrSzBusyou.Height + 10
                    PO_xy = New Point(4, wCount)
                    AddHandler ApproveLinkLabel(i + 1).Click, AddressOf ApproveLinkLabel_Click

                End If

            Next

            ' When the employee approves no kind, the heading text is emptied but the label stays
            ' on the panel. There are no notice labels in that case either, since counts are
            ' fetched only for approvers.
            If PO_IsApprover = False Then
                ApproveLinkLabel(0).Text = ""

            End If


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsgErr = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod().Name
        Finally
            If strMsgErr <> "" Then
                MessageBox.Show(strMsgErr, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

        Return intErrLine

    End Function

    ''' <summary>
    ''' Starts FkHB_F81.exe under C_PGID_APPROVE for the document kind in the clicked label's Tag.
    ''' There is no check for a running copy and no wait for its window. On success the form stays
    ''' disabled and the progress animation keeps running, and bytNormalExe tells the Finally which
    ''' ending happened.
    ''' </summary>
    Private Sub ApproveLinkLabel_Click(sender As Object, e As EventArgs)
        'MenuFormのPG起動シーケンス　同一PGの多重起動チェック呼出

        ' *** 宣言部 ***
        Dim bytNormalExe As Boolean = False 'PG正常起動ch変数
        Dim bytakosagari As Boolean 'True/False=多重起動あり/なし
        Dim FullPath As String '実行ファイルのフルパス
        Dim strOperationMan As String '起動引数(利用者情報)
        Dim strMsgParent As String '他PCの起動PG名称=第3のステップで設定するMSGに使用する
        Dim strMsgChild As String ' 他PCの起動PGID　
        Dim intRet As Integer

        Dim strMSGBOX_TITLE As String = "承認確認" '<<<<<<<<<<<<<変更>>>>>>>>>>>>>>
        Dim strPGFile As String = "FkHB_F81.exe" '<<<<<<<<<<<<<変更>>>>>>>>>>>>>>
        Dim strPGID As String = C_PGID_APPROVE
        Dim strMsgErr As String = ""


        Try

            '----------------------------------------------------------------------
            ' バグ改修1616 2015/07/13 START
            '----------------------------------------------------------------------
            strMsgErr = ""
            bytNormalExe = False
            strMsgParent = ""
            strMsgChild = ""
            ' Emptied so that the Finally only rolls back a registration made by this click.
            mstrPgid = ""
            '----------------------------------------------------------------------
            ' バグ改修1616 2015/07/13 END
            '----------------------------------------------------------------------

            'コントロール使用不可(砂時計カーソル)
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '進捗管理開始
            Ani_ProgressRev1.StartDsp()


            '実行ファイル検索　2013/02/07
            FullPath = ""
            ' FullPath is built before the Tag is checked, so an unknown Tag still leaves cleanly
            ' through Exit Try.
            Call Com05_PathBuild(gstrExeDirNm, strPGFile, FullPath)

            '牡丹画像 対応版 Tag取得
            Select Case CStr(CType(sender, System.Windows.Forms.LinkLabel).Tag)
                ' The Tag sets the global gstrTsutiDenpyo, which is added as the fifth start
                ' argument. The heading label has no Tag, so CStr gives an empty string, Case Else
                ' leaves the Try, and the Finally only enables the form again and stops the
                ' progress.
                Case "Approve0"
                    gstrTsutiDenpyo = "mit"
                Case "Approve1"
                    gstrTsutiDenpyo = "jyu"
                Case "Approve2"
                    gstrTsutiDenpyo = "uri"
                Case "Approve3"
                    gstrTsutiDenpyo = "htu"
                Case "Approve4"
                    gstrTsutiDenpyo = "sir"
                Case Else
                    Exit Try
            End Select


            '利用者情報（会社コード、ログイン社員）
            strOperationMan = FK01.gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName & " " & gstrTsutiDenpyo

            ' Terminal AS01 is not registered. For other terminals the return codes are handled as
            ' in menuItemopelog_Click, with the dialog title used as the program name.
            If gstrTanmatu <> "AS01" Then
                intRet = FK01_FncEntry_PGID(strPGID, strMsgParent, strMsgChild, strMsgErr, bytakosagari)
                Select Case intRet

                    Case 0
                        mstrPgid = strPGID

                    Case Is > 0
                        If bytakosagari = True Then
                            strMsgErr = "『" & strMsgChild & "』 " & "が表示中のため、" & ControlChars.CrLf & _
                                   "『" & strMSGBOX_TITLE & "』 を起動することはできません。"
                        Else
                            strMsgErr = "他の端末で 『" & strMsgChild & "』 が起動されているため、" & ControlChars.CrLf & _
                                    "この端末で 『" & strMSGBOX_TITLE & "』 を起動することはできません。"
                        End If
                        ' Leaves with the message that the Finally shows. mstrPgid is still empty,
                        ' so no registration is cleared, and the form is enabled again.
                        Exit Sub

                    Case Else
                        Exit Try

                End Select
            End If




            If System.Diagnostics.Process.Start(FullPath, strOperationMan) Is Nothing Then
                'WinAPI実行の前にPGID登録を行っていること
                '戻り値
                '   0以上 : 起動したプロセスID
                '   -1    : プロセスが、既存のプロセスに再利用された事を示す
                '   Nothing : プロセスが起動されない場合に返されます。

                'プロセスの戻り値設定状態で判定のこと
                'strMsgErrを設定しているが値が入っている為、後続MSGに表示しないこと

                'Listに表示するのがすべてなので、MSGは必要少数で可　<CH>               
                strMsgErr = "プログラムの起動に失敗しました。" & ControlChars.CrLf + strMsgErr
                Exit Try

            End If

            'PG正常起動
            bytNormalExe = True

            'タイマー処理追加　2013/03/01
            bgWorker.RunWorkerAsync()


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsgErr = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod().Name

        Finally
            ' In the Finally the message comes first. The rollback of the registration and the
            ' re-enabling of the form follow, each only when the start did not complete.
            If strMsgErr <> "" Then
                MessageBox.Show(strMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'PG起動したらPGID削除しない
            If bytNormalExe = False And Trim(mstrPgid) <> "" Then
                'フォーム正常起動していない場合　PGID削除
                FK01_FncClear_PGID(mstrPgid, strMsgErr)
            End If


            'フォーム正常起動した場合
            '   '正常起動していればFormで私ている　現状の処理そのまま
            '
            'フォーム正常起動していない場合
            '   コントロール使用可　進捗管理終了

            '終了処理
            If bytNormalExe = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                '進捗管理終了
                Ani_ProgressRev1.EndDsp()
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Wired to btnInfo.Click; TsutiKousin does the refresh itself.
    ''' </summary>
    Private Sub btnKousin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click

        TsutiKousin()

    End Sub

    ''' <summary>
    ''' Reads the FAQ version and user settings into FK01 globals, builds the address with
    ''' GetFAQ_Url and opens it with Process.Start, which hands the address to the shell. Any text
    ''' left in strMsgErr, whether from the reads or from an exception, is shown at the end.
    ''' </summary>
    Private Sub ToolStripMenuItem_FAQ_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_FAQ.Click

        Dim strMsgErr As String = ""

        Try
            Call FK01.FK01_GetUnyoInfoOne("", "", "FAQ_VerNo", FK01.gstrFAQ_VerNo, strMsgErr, "", "", "")
            Call FK01.FK01_GetUnyoInfoOne("", "", "FAQ_UserId", FK01.gstrFAQ_UserId, strMsgErr, "", "", "")

            gstrFAQ_Url = GetFAQ_Url(FK01.gstrFAQ_VerNo, FK01.gstrFAQ_UserId)
            System.Diagnostics.Process.Start(gstrFAQ_Url)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsgErr = ex.Message + ControlChars.CrLf + ControlChars.CrLf + sf.GetMethod().ReflectedType.ToString + ControlChars.CrLf + sf.GetMethod().Name
        Finally
            If strMsgErr <> "" Then
                MessageBox.Show(strMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs each time this menu is clicked, so the add-company and delete-company items follow the
    ''' current operator: only operator code 9999 gets them enabled.
    ''' </summary>
    Private Sub 処理会社CToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 処理会社CToolStripMenuItem.Click
        If gstrInpMan = "9999" Then
            menuItemInsKaisya.Enabled = True
            menuItemDelKaisya.Enabled = True
        Else
            menuItemInsKaisya.Enabled = False
            menuItemDelKaisya.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The components container is disposed only on an explicit Dispose, while the base form's
    ''' cleanup runs in both cases. DebuggerNonUserCode lets the debugger step over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
