' Handles what follows a background save, and launches separate executables from the sales slip
' form. SubAfterKousinBtn reads the outcome in m_BgKousin to switch screen mode, choose the next
' focus target and report errors. KickMstExe_NoWait, Sokuden_NoWait and SokudenSyuKen_NoWait
' register a program id with FK01_FncEntry_PGID, start the executable, and then start
' bgwKick_NoWait, whose DoWork polls ReadPgHandle until it returns 0, fails, or times out. All
' three launchers reinitialise the shared m_BgKick_NoWait and start the same BackgroundWorker,
' which throws if it is still busy. SetSokudenCheck and SetMyTitleMenu set up the issue checkboxes
' and the title menu.
Imports MiteRio.FKDef
Imports FarPoint.Win.Spread
Imports GrapeCity.Framework.InputMan

Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "定数定義"
#Region "納品書PG関連"
    ''' <summary>
    ''' Program id and executable name pairs. Sokuden_NoWait picks the DL43 pair for the GaiLstUri
    ''' type and the DL11 pair otherwise; SokudenSyuKen_NoWait always uses the DL15 pair.
    ''' </summary>
    Private Const C_NHNLST_PGID As String = "DL11"
    Private Const C_NHNLST_EXENAME As String = "FkHb_DL11.exe"
#End Region
#Region "外国文書(売上)PG関連"
    Private Const C_GAILST_URI_PGID As String = "DL43"
    Private Const C_GAILST_URI_EXENAME As String = "FkHb_DL43.exe"
#End Region
#Region "出荷検品リストPG関連"
    Private Const C_SYUKENLST_PGID As String = "DL15"
    Private Const C_SYUKENLST_EXENAME As String = "FkHb_DL15.exe"
#End Region
#End Region
    '----------------------
    '変数定義
    '----------------------
    'モード

    ' 画面表示項目の可不可


    Private Sub SubAfterKousinBtn()
        ' Runs after a background save has finished and m_BgKousin holds its Result, TaskType and
        ' focus target. It moves the form to the matching mode, then in Finally restores the
        ' window, places focus, reports errors and may trigger continuous slip entry.
        Dim strErrMsg As String = ""

        Try
            '次の項目にフォーカスする
            Select Case m_BgKousin.Result
                ' A duplicate error follows the same mode transitions as success; only the
                ' OK-specific steps below are skipped for it. NG and KenGen results change nothing
                ' here.
                Case bgKousinResult.OK, bgKousinResult.DupErr
                    ' Only a successful insert made in copy-add mode asks whether to open the copy
                    ' source for deletion.
                    If m_BgKousin.TaskType = bgKousinType.DataInsert AndAlso _
                       m_bCopyAddExMode = True AndAlso _
                       m_BgKousin.Result = bgKousinResult.OK Then
                        '明細追加の場合

                        '複写元伝票を削除するか確認
                        If MessageBox.Show("複写元の伝票を削除しますか？" & vbCrLf & vbCrLf _
                                       & "（｢はい｣を押した場合は、複写元の伝票を削除モードで自動表示" & vbCrLf _
                                       & "　しますので、そこで[更新]ボタンを押せば削除されます。）", _
                                       C_GAMEN_NAME, _
                                       MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Yes Then

                            '削除モードで起動 ※この場合は処理を返却する
                            EnterQuickEditMode(g_CopySetting.Old_DATA_NO, MyMode.DeleteCancelToSlipSearch)
                            ' Exit Try skips the mode transitions below, but Finally still
                            ' restores the window, focus and messages.
                            Exit Try
                        End If
                    End If

                    Select Case m_BgKousin.TaskType
                        Case bgKousinType.DataInsert
                            ' 新規モードに遷移
                            SubChangeMode(MyMode.AddNew)

                            ' On success the next slip keeps the saved slip date and clears
                            ' DATA_NO so the next save inserts. After a duplicate error both stay
                            ' as they were.
                            If m_BgKousin.Result = bgKousinResult.OK Then
                                '売上日付は変更せずにこのままに
                                m_KjnDate.DefaultDenYmd = m_UriNew.DEN_YMD
                                'データＮＯをクリア
                                m_Target.DATA_NO = 0
                            End If

                            '新規追加の場合
                            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                                ' 伝票番号
                                m_BgKousin.FocusCtl = Me.txtDenNo
                            Else
                                If m_BgKousin.Result = bgKousinResult.OK Then
                                    ' 自動採番の場合は伝票番号を1つ上げておく
                                    txtDenNo.Text = m_UriNew.DEN_NO + 1
                                    txtDenNo.Modified = False
                                End If

                                ' 得意先CD
                                If Me.OrderNoBox.TabStop Then
                                    '受注No.が入力可能な設定なら
                                    m_BgKousin.FocusCtl = Me.OrderNoBox
                                Else
                                    m_BgKousin.FocusCtl = Me.txtTokskCd
                                End If
                            End If

                        Case bgKousinType.DataUpdate, bgKousinType.DataUpdate_IkkatuZei
                            '画面モード設定
                            SubChangeMode(MyMode.EditingSlip)
                            m_BgKousin.FocusCtl = Me.txtDenNo

                        Case bgKousinType.DataDelete, bgKousinType.DataDelete_IkkatuZei
                            '削除の場合
                            ' 削除モードに遷移
                            SubChangeMode(MyMode.DeletingSlip)
                            m_BgKousin.FocusCtl = Me.txtDenNo

                        Case Else
                            Exit Select
                    End Select

                Case bgKousinResult.NG, bgKousinResult.KenGen
                    'NGだった場合
            End Select

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().Name
        Finally
            '画面表示処理をワークエリアに戻す
            FK01.FK01_FncToTopGamenEx(Me.Handle, "")

            Me.Show()

            '操作許可
            Me.Enabled = True

            Try
                ' A FocusRow other than -1 wins: the grid editor opens at that row and column.
                ' Otherwise the saved control is focused if enabled, and FocusCtl is then cleared
                ' so a later run does not reuse it.
                If m_BgKousin.FocusRow <> -1 Then
                    HideEditor(False)
                    SalesSpread.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)

                ElseIf m_BgKousin.FocusCtl IsNot Nothing Then
                    If m_BgKousin.FocusCtl.Enabled Then
                        m_BgKousin.FocusCtl.Focus()
                    End If
                End If
                m_BgKousin.FocusCtl = Nothing

            Catch ex As Exception
            End Try

            ' The save's own message is shown separately, before the combined message below.
            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            End If

            ' The launcher's message is placed first. For example, a local "A" and a launcher "B"
            ' show as "B", a blank line, then "A".
            If strErrMsg = "" Then
                strErrMsg = m_BgKick_WithWait.ErrMsg
            Else
                If m_BgKick_WithWait.ErrMsg <> "" Then
                    strErrMsg = m_BgKick_WithWait.ErrMsg & vbCrLf & vbCrLf & strErrMsg
                End If
            End If

            If strErrMsg <> "" Then
                '上記の処理中に何かあればメッセージ表示
                MessageBox.Show(strErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            End If

            '伝票の連続入力が選択済みなら
            If Me.m_bAutoDenpyoBox AndAlso m_BgKousin.Result = bgKousinResult.OK Then

                If m_Mode = MyMode.EditingSlip OrElse m_Mode = MyMode.DeletingSlip Then
                    txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                End If
            End If
        End Try

    End Sub

#Region "外部PG起動"
    ''' <summary>
    ''' Launches a code-master executable without waiting, passing PI_Cd as the last token. The form
    ''' stays disabled until bgwKick_NoWait completes; if the launch fails, Finally re-enables it at
    ''' once.
    ''' </summary>
    Private Sub KickMstExe_NoWait(ByVal PI_MstPgName As String, ByVal PI_MstPgId As String, ByVal PI_MstExeName As String, ByVal PI_Cd As String)
        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        Dim strExeFullPath As String = ""
        Dim strExeCmdLine As String = ""
        Dim strTgtPgId As String = ""
        Dim strTgtTanId As String = ""
        Dim bFlg As Boolean = False
        Dim bInsert As Boolean = False
        Dim bKick As Boolean = False
        Dim hWnd As IntPtr

        Try
            With m_BgKick_NoWait
                .Initialize()

                '処理区分設定
                .TaskType = bgKickType.Mst_NoWait

                ' The form is disabled before the empty-code check, so that early exit relies on
                ' Finally (bFlg still False) to re-enable it.
                .TargetPgId = PI_MstPgId

                '操作不能にする
                Me.Enabled = False

                '外部プログラムの起動パス、コマンドライン設定
                If PI_Cd.Trim = "" Then
                    '納品書の商品マスタ、外国文書(売上)の商品マスタ設定ボタン押下時で
                    'セル内容がスペースのときコードマスタは起動しない
                    Exit Sub
                End If

                Com05.Com05_PathBuild(FK01.gstrExeDirNm, PI_MstExeName, strExeFullPath)
                ' Space-separated arguments: company code, input user, terminal id, terminal name,
                ' 0, then the trimmed code. The slip-issue launches pass the form handle in the
                ' fifth position instead.
                strExeCmdLine = FK01.gstrKaiCd & _
                            " " & FK01.gstrInpMan & _
                            " " & FK01.gstrTanmatu & _
                            " " & FK01.gstrTanmatuName & _
                            " " & 0 & _
                            " " & PI_Cd.Trim

                intRtn = CheckHyojiPG(PI_MstPgId, PI_MstPgName, "", strErrMsg)
                If intRtn <> 0 Then
                    Exit Sub
                End If

                'トップデスクトップ画面処理の変更要求（フォーカス設定）
                hWnd = Me.Handle
                intRtn = FK01.FK01_FncToTopGamen(hWnd, strErrMsg)
                If intRtn < 0 Then
                    Exit Sub
                End If

                ' PGIDチェック
                intRtn = FK01.FK01_FncEntry_PGID(PI_MstPgId, strTgtPgId, strTgtTanId, strErrMsg, False)
                Select Case intRtn
                    Case 0
                        '正常終了

                    Case Is > 0
                        '他の端末で起動中
                        strErrMsg = "他の端末で 『" & strTgtTanId & "』 が起動されているため、" & vbCrLf & _
                               "この端末で 『" & PI_MstPgName & "』 を起動することはできません。"
                        Exit Sub

                    Case Else
                        '異常終了
                        Exit Sub

                End Select

                '起動PG登録を行ったことをマーク
                bInsert = True

                ' Process.Start returns Nothing when no new process is started, which is treated
                ' as a launch failure.
                If Process.Start(strExeFullPath, strExeCmdLine) Is Nothing Then
                    strErrMsg = "『" & PI_MstPgName & "』の起動に失敗しました。"
                    Exit Sub
                End If

                bKick = True

                'バックグラウンドプロセス開始
                bgwKick_NoWait.RunWorkerAsync()

                ' bFlg True tells Finally that the worker now owns re-enabling the form and that
                ' no cleanup is needed.
                bFlg = True
            End With

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().Name

        Finally
            '起動に失敗した場合は、後処理
            If bFlg = False Then
                '画面表示処理をワークエリアに戻す
                hWnd = Me.Handle
                FK01.FK01_FncToTopGamen(hWnd, "")

                '操作を許可する
                Me.Enabled = True

                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, _
                                    C_GAMEN_NAME, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                End If

                If bInsert = True AndAlso bKick = False Then
                    'データベースの起動PG登録を取り消し
                    intRtn = FK01.FK01_FncClear_PGID(PI_MstPgId, strErrMsg)
                    If intRtn <> 0 Then
                        MessageBox.Show(strErrMsg, _
                                        C_GAMEN_NAME, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Starts the delivery-note or foreign-document issue program for the saved slip when its
    ''' checkbox is ticked, passing the form handle and m_UriNew.DATA_NO. It does not disable the
    ''' form here, so the completion handler does not re-enable it for this task type.
    ''' </summary>
    Private Sub Sokuden_NoWait()
        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        Dim strTgtPgId As String = ""
        Dim strTgtTanId As String = ""
        Dim bFlg As Boolean = False
        Dim bInsert As Boolean = False
        Dim bKick As Boolean = False

        Try
            '「即時発行 納品書」「即時発行 外国文書(売上)」にチェックが入っていなければ即伝処理は行わない
            If chkSokuden_Uri.Checked = False Then
                Exit Sub
            End If

            With m_BgKick_NoWait
                .Initialize()

                '処理区分設定
                .TaskType = bgKickType.Sokuden

                ' The GaiLstUri type selects the foreign-document program; every other value
                ' selects the delivery note.
                Select Case m_nSokudenType
                    Case enmSokudenType.GaiLstUri
                        ' 外国文書(売上)即伝
                        .TargetPgId = C_GAILST_URI_PGID
                        .TargetPgNm = "海外文書(売上)"
                        .TargetExeNm = C_GAILST_URI_EXENAME

                    Case Else
                        '納品書即伝
                        .TargetPgId = C_NHNLST_PGID
                        .TargetPgNm = "納品書"
                        .TargetExeNm = C_NHNLST_EXENAME
                End Select

                'トップデスクトップ画面処理の変更要求（フォーカス設定）
                FK01.FK01_FncToTopGamenEx(Me.Handle, "")

                Me.Show()

                Com05.Com05_PathBuild(FK01.gstrExeDirNm, Me.m_BgKick_NoWait.TargetExeNm, Me.m_BgKick_NoWait.ExeFullPath)
                Me.m_BgKick_NoWait.ExeCmdLine = FK01.gstrKaiCd & _
                                            " " & FK01.gstrInpMan & _
                                            " " & FK01.gstrTanmatu & _
                                            " " & FK01.gstrTanmatuName & _
                                            " " & CInt(Me.Handle) & _
                                            " 売上即伝" & _
                                            " " & m_UriNew.DATA_NO

                ' A nonzero result ends the launch with strErrMsg as set by CheckHyojiPG, shown in
                ' Finally.
                intRtn = CheckHyojiPG(.TargetPgId, .TargetPgNm, .TargetPgNm & "の即時発行", strErrMsg)
                If intRtn <> 0 Then
                    Exit Sub
                End If

                ' PGIDチェック
                intRtn = FK01.FK01_FncEntry_PGID(m_BgKick_NoWait.TargetPgId, strTgtPgId, strTgtTanId, strErrMsg, False)
                Select Case intRtn
                    Case 0
                        '正常終了
                    Case Is > 0
                        '他の端末で起動中
                        strErrMsg = "他端末もしくは自端末で 『" & strTgtTanId & "』 が起動されているため、" & vbCrLf & _
                                    "この端末で 『" & m_BgKick_NoWait.TargetPgNm & "』 を起動することはできません。"
                    Case Else
                        '異常終了
                End Select
                ' Any non-zero registration result gets a hint to run the program later from the
                ' menu. When the result is positive, the text built above is replaced first.
                If intRtn <> 0 Then
                    strErrMsg = strErrMsg & vbCrLf & vbCrLf & _
                        "即時発行できませんので、後で[メニュー]→[" & m_BgKick_NoWait.TargetPgNm & "]で処理して下さい。"
                    Exit Sub
                End If

                '起動PG登録を行ったことをマーク
                bInsert = True

                If Process.Start(.ExeFullPath, .ExeCmdLine) Is Nothing Then
                    strErrMsg = "『" & .TargetPgNm & "』の起動に失敗しました。"
                    Exit Sub
                End If

                bKick = True

                '操作ログ書込
                FK01.FK01_WriteOpeLog("発行", "納品書, 売上No: " & txtDenNo.Text)

                '納品書即伝が入っていた場合
                'バックグラウンドプロセス開始
                bgwKick_NoWait.RunWorkerAsync()

                bFlg = True
            End With

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().Name

        Finally
            '起動に失敗した場合は、後処理
            If bFlg = False Then
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, _
                                    C_GAMEN_NAME, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                End If

                If bInsert = True AndAlso bKick = False Then
                    'データベースの起動PG登録を取り消し
                    intRtn = FK01.FK01_FncClear_PGID(m_BgKick_NoWait.TargetPgId, strErrMsg)
                    If intRtn <> 0 Then
                        MessageBox.Show(strErrMsg, _
                                        C_GAMEN_NAME, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Same sequence as Sokuden_NoWait for the shipping inspection list, gated by its own checkbox.
    ''' It leaves through Exit Try, which also reaches Finally.
    ''' </summary>
    Private Sub SokudenSyuKen_NoWait()
        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        Dim strTgtPgId As String = ""
        Dim strTgtTanId As String = ""
        Dim bFlg As Boolean = False
        Dim bInsert As Boolean = False
        Dim bKick As Boolean = False

        Try
            '「即時発行 出荷検品リスト」にチェックが入っていなければ即伝処理は行わない
            If chkSokuden_KenpinList.Checked = False Then
                Exit Sub
            End If

            With m_BgKick_NoWait

                .Initialize()

                '処理区分設定
                .TaskType = bgKickType.Sokuden

                '出荷検品リスト
                .TargetPgId = C_SYUKENLST_PGID
                .TargetPgNm = "出荷検品リスト"
                .TargetExeNm = C_SYUKENLST_EXENAME

                'トップデスクトップ画面処理の変更要求（フォーカス設定）
                FK01.FK01_FncToTopGamenEx(Me.Handle, "")
                Me.Show()

                Com05.Com05_PathBuild(FK01.gstrExeDirNm, Me.m_BgKick_NoWait.TargetExeNm, Me.m_BgKick_NoWait.ExeFullPath)
                Me.m_BgKick_NoWait.ExeCmdLine = FK01.gstrKaiCd & _
                                            " " & FK01.gstrInpMan & _
                                            " " & FK01.gstrTanmatu & _
                                            " " & FK01.gstrTanmatuName & _
                                            " " & CInt(Me.Handle) & _
                                            " 売上即伝" & _
                                            " " & m_UriNew.DATA_NO

                intRtn = CheckHyojiPG(.TargetPgId, .TargetPgNm, .TargetPgNm & "の即時発行", strErrMsg)
                If intRtn <> 0 Then
                    Exit Try
                End If

                ' PGIDチェック
                intRtn = FK01.FK01_FncEntry_PGID(m_BgKick_NoWait.TargetPgId, strTgtPgId, strTgtTanId, strErrMsg, False)
                Select Case intRtn
                    Case 0
                        '正常終了
                    Case Is > 0
                        '他の端末で起動中
                        strErrMsg = "他端末もしくは自端末で 『" & strTgtTanId & "』 が起動されているため、" & vbCrLf & _
                                    "この端末で 『" & m_BgKick_NoWait.TargetPgNm & "』 を起動することはできません。"
                    Case Else
                        '異常終了
                End Select
                If intRtn <> 0 Then
                    strErrMsg = strErrMsg & vbCrLf & vbCrLf & _
                        "即時発行できませんので、後で[メニュー]→[" & m_BgKick_NoWait.TargetPgNm & "]で処理して下さい。"
                    Exit Try
                End If

                '起動PG登録を行ったことをマーク
                bInsert = True

                If Process.Start(.ExeFullPath, .ExeCmdLine) Is Nothing Then
                    strErrMsg = "『" & .TargetPgNm & "』の起動に失敗しました。"
                    Exit Try
                End If

                bKick = True

                '操作ログ書込
                FK01.FK01_WriteOpeLog("発行", .TargetPgNm & ", 売上No: " & txtDenNo.Text)

                '即時発行プロセス開始
                bgwKick_NoWait.RunWorkerAsync()

                bFlg = True
            End With

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().Name

        Finally
            '起動に失敗した場合は、後処理
            If bFlg = False Then
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, _
                                    C_GAMEN_NAME, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                End If
                If bInsert = True AndAlso bKick = False Then
                    'データベースの起動PG登録を取り消し
                    intRtn = FK01.FK01_FncClear_PGID(m_BgKick_NoWait.TargetPgId, strErrMsg)
                    If intRtn <> 0 Then
                        MessageBox.Show(strErrMsg, _
                                        C_GAMEN_NAME, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Warning)
                    End If
                End If
            End If
        End Try

    End Sub
#End Region

#Region "バックグラウンドプロセス "

#Region "操作不可解除が必要な処理（WithWait, NoWait）"
    ''' <summary>
    ''' Polls every 100 ms. A ReadPgHandle result of 0 ends with e.Result 0. A result of 15 counts
    ''' toward a limit and ends after 501 polls, roughly 50 seconds, still with e.Result 0. Any
    ''' other result leaves e.Result at -255, and the completion handler reports it.
    ''' </summary>
    Private Sub bgwKick_NoWait_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwKick_NoWait.DoWork
        Dim intTargetHWND As Integer = -255
        Dim cntTimeOut As Integer

        Try
            e.Result = -255

            m_BgKick_NoWait.ErrMsg = ""

            '指定PGの終了を待機
            cntTimeOut = 0
            Do
                Sleep(100)

                intTargetHWND = ReadPgHandle(m_BgKick_NoWait.TargetPgId, m_BgKick_NoWait.ErrMsg)

                Select Case intTargetHWND
                    Case 0
                        Exit Do

                    Case 15
                        ' 起動PGテーブルに該当なし

                        cntTimeOut = cntTimeOut + 1
                        If cntTimeOut > 500 Then
                            ' タイムアウト
                            ' 移動が完了しなくても処理続行
                            Exit Do
                        End If

                    Case Else
                        ' 読み込みエラー
                        Exit Sub

                End Select
            Loop

            e.Result = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            m_BgKick_NoWait.ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                     objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                                     objStackTrace.GetFrame(0).GetMethod().Name

        End Try
    End Sub

    Private Sub bgwKick_NoWait_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwKick_NoWait.ProgressChanged
        Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A nonzero result shows the worker's message, or a generic one when none was stored.
    ''' </summary>
    Private Sub bgwKick_NoWait_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick_NoWait.RunWorkerCompleted
        Dim strErrMsg As String = ""

        Try
            If CInt(e.Result) = 0 Then
            Else
                ' エラーがあればメッセージ表示
                If m_BgKick_NoWait.ErrMsg <> "" Then
                    strErrMsg = m_BgKick_NoWait.ErrMsg
                Else
                    strErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
            End If

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().Name

        Finally
            ' Only the master launch disabled the form, so only that task type is re-enabled here.
            If m_BgKick_NoWait.TaskType = bgKickType.Mst_NoWait Then
                '操作を許可する
                Me.Enabled = True
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Returns a status code, not the HWND column: 0 when the query on the launched-program table
    ''' succeeds, 15 when the connection reports Inv, and -255 for an empty id, another failure or
    ''' an exception, with PO_ErrMsg set in the last three cases.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, _
                                  ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String
        Dim pf_ds_Handle As DataSet = Nothing
        Dim rtn As Com01Def.Com01Err
        Dim intRtnCd As Integer = -255

        Try
            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            strSQL = ""
            strSQL = strSQL & "SELECT HWND "
            strSQL = strSQL & "FROM C14_ACTIVE_PG "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HWND <> 0 AND "
            ' Single quotes in each value are doubled so that the value cannot end the SQL string
            ' literal; the query is also scoped to this terminal and company.
            strSQL = strSQL & " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & " TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            pf_ds_Handle = New DataSet
            rtn = FK01.gcnnMain.ExecuteAdapter(strSQL, pf_ds_Handle, "機能メインMDI Form Title's Menu")
            If rtn <> Com01Def.Com01Err.Com01_Normal Then
                If rtn = Com01Def.Com01Err.Inv Then
                    '読み込まれていない
                    intRtnCd = 15
                Else
                    '読み込みに失敗
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                End If

                Exit Try
            End If

            intRtnCd = 0

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod().Name
        Finally
            Try
                If pf_ds_Handle IsNot Nothing Then
                    ' The DataSet is disposed in every path, and any error while disposing is
                    ' swallowed so it cannot replace the return code.
                    pf_ds_Handle.Dispose()
                    pf_ds_Handle = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtnCd

    End Function

#End Region

#Region "即伝ボタンの有効/無効判定"
    ''' <summary>
    ''' First hides, disables and unchecks both issue checkboxes. They come back only in
    ''' AddCancelToCustomer or EditCancelToSlipSearch mode when value editing is allowed, so every
    ''' other mode leaves them hidden.
    ''' </summary>
    Private Sub SetSokudenCheck(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""

        Try
            With chkSokuden_Uri
                .Enabled = False
                .Visible = False
                .Checked = False

                ' The label is set only when foreign documents are unused; otherwise it keeps its
                ' current text.
                If FK01.gunyGAIKOKU_RIYO = FKDef.genmGaikokuRiyo.Nasi Then
                    '外国文書 利用なしの場合は「納品書」に変更する必要あり
                    .Text = "納品書"
                End If
            End With

            With chkSokuden_KenpinList
                .Enabled = False
                .Visible = False
                .Checked = False
            End With

            Select Case PI_Mode
                Case MyMode.AddCancelToCustomer, MyMode.EditCancelToSlipSearch
                    If m_GamenKyoka.EditValue = True Then
                        With chkSokuden_Uri
                            .Enabled = True
                            .Checked = False

                            ' A foreign customer shows the box when the foreign-document
                            ' permission is granted. A domestic customer needs both a nonzero
                            ' NHN_PRN_FL and the delivery-note permission.
                            If m_Toksk.GAIKOKU_FL = FKDef.genmGaikokuFl.Soto Then
                                '得意先が"外国"なら売上が対象

                                '権限ありならボタン表示
                                .Visible = (FK01.FK01_Kengen_CanUse(m_nKyokaKbn_GaiLstUri) = True)

                            Else
                                '得意先が"国内"なら売上が対象

                                '印刷「実行」 かつ 権限ありならボタン表示
                                .Visible = ((Me.m_Toksk.NHN_PRN_FL <> 0) AndAlso (FK01.FK01_Kengen_CanUse(Me.m_nKyokaKbn_NhnLst) = True))
                            End If
                        End With

                        With chkSokuden_KenpinList
                            .Enabled = True
                            .Checked = False
                            'モバイル出荷オプションありならボタン表示
                            .Visible = (FK01.gunyMOBILE_SYUKKA_OPTION = FKDef.genmMobileSyukkaOption.Ari)
                        End With
                    End If
            End Select

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & _
                        objStackTrace.GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

#Region "タイトルメニュー作成"
    '-----------------
    'タイトルメニュー配置
    '-----------------
    Private Sub SetMyTitleMenu()
        ' Calls FK01_SetTitleMenu first, then adds one "その他" menu with five entries. Every
        ' top-level menu item and each of its direct dropdown items, including any added by
        ' FK01_SetTitleMenu, is wired to TitleMenuItem_Click.
        Dim strErrMsg As String = ""

        Try
            'メニュークリア
            FK01.FK01_SetTitleMenu(titleMenu)

            Dim tb_Menu_Sonota As System.Windows.Forms.ToolStripMenuItem
            Dim mnuItem_Zei As System.Windows.Forms.ToolStripMenuItem
            Dim mnuItem_Toksai As System.Windows.Forms.ToolStripMenuItem
            Dim mnuItem_Denpyo As System.Windows.Forms.ToolStripMenuItem
            Dim mnuItem_DaiFont As System.Windows.Forms.ToolStripMenuItem
            Dim mnuItem_SyoFont As System.Windows.Forms.ToolStripMenuItem

            ' その他
            tb_Menu_Sonota = New ToolStripMenuItem
            tb_Menu_Sonota.Text = "その他(&O)"
            titleMenu.Items.Add(tb_Menu_Sonota)

            '税処理区分変更
            mnuItem_Zei = New ToolStripMenuItem
            mnuItem_Zei.Text = "税処理区分変更(&Z)"
            tb_Menu_Sonota.DropDownItems.Add(mnuItem_Zei)
            '得意先債権情報を表示
            mnuItem_Toksai = New ToolStripMenuItem
            mnuItem_Toksai.Text = "得意先債権情報を表示(&U)"
            tb_Menu_Sonota.DropDownItems.Add(mnuItem_Toksai)
            '伝票設定
            mnuItem_Denpyo = New ToolStripMenuItem
            mnuItem_Denpyo.Text = "伝票設定(&D)"
            tb_Menu_Sonota.DropDownItems.Add(mnuItem_Denpyo)

            mnuItem_DaiFont = New ToolStripMenuItem
            mnuItem_DaiFont.Text = "フォントサイズ大(&B)"
            tb_Menu_Sonota.DropDownItems.Add(mnuItem_DaiFont)

            mnuItem_SyoFont = New ToolStripMenuItem
            mnuItem_SyoFont.Text = "フォントサイズ小(&S)"
            tb_Menu_Sonota.DropDownItems.Add(mnuItem_SyoFont)

            '機能別機能メニュークリック
            For intCnt1 As Integer = 0 To titleMenu.Items.Count - 1
                ' Separators and other non-menu items at the top level are skipped, but every
                ' direct dropdown item of a menu item gets the handler, whatever its type.
                If TypeOf titleMenu.Items(intCnt1) Is ToolStripMenuItem Then
                    Dim tmniTmp As ToolStripMenuItem
                    tmniTmp = CType(titleMenu.Items(intCnt1), ToolStripMenuItem)
                    AddHandler tmniTmp.Click, AddressOf TitleMenuItem_Click
                    Dim ddiTmp As ToolStripItem
                    For intCnt2 As Integer = 0 To tmniTmp.DropDownItems.Count - 1
                        ddiTmp = tmniTmp.DropDownItems(intCnt2)
                        AddHandler ddiTmp.Click, AddressOf TitleMenuItem_Click
                    Next
                End If
            Next

        Catch ex As Exception
            Dim objStackTrace As New StackTrace()
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                      & objStackTrace.GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

End Class
