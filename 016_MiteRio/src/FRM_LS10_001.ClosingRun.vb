' Runs the payment closing for the supplier rows selected in the spread grid. For each selected
' row it locks the supplier, rebuilds the credit-side and previous-period lump-sum tax slips,
' writes the closing work row and updates the supplier master, all inside one database
' transaction. CalcIkkatuZei sums the untreated purchase lines for one tax code and rate, and the
' two UpdateIkkatuZeiDenpyo functions turn its figures into slip lines; the credit-side function
' also recreates the payment schedule row. SelectRowsAllOrNone and GetSankouBtnEnabled handle the
' grid selection. Errors come back as message text through ByRef arguments and are shown once,
' after any rollback.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model


Partial Public Class FRM_LS10_001
    Inherits FRM_COM01_001

    '-----------------------------------------------------------------------------------------------------------------------------
    '定数定義
    '-----------------------------------------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------------------------------------
    '変数定義
    '-----------------------------------------------------------------------------------------------------------------------------

#Region "SubChangeMode"
    ''' <summary>
    ''' Selecting all clears first and then adds one range covering every row and column, so the
    ''' result replaces any earlier selection rather than adding to it; passing False only clears.
    ''' </summary>
    Private Sub SelectRowsAllOrNone(ByVal PI_Select As Boolean)
        '機能：スプレッドの全行を選択、またはクリア

        '戻り値：なし

        Dim w_ErrMsg As String

        w_ErrMsg = ""
        Try
            With spd1_Main
                If PI_Select Then
                    '全行選択
                    .Models.Selection.ClearSelection()
                    ' With zero rows no range is added, so the grid is left with no selection.
                    If .RowCount > 0 Then
                        .Models.Selection.AddSelection(0, 0, .RowCount, .ColumnCount)
                    End If
                Else
                    '選択解除
                    .Models.Selection.ClearSelection()
                End If

            End With

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method now running, so the message names this
            ' class and method; the same pattern in the other methods shows where an exception
            ' arose.
            Dim objTrace As New StackTrace
            Dim objFrame As StackFrame = objTrace.GetFrame(0)

            w_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            ' Errors are only shown and never rethrown, so the caller carries on as if nothing had
            ' been selected or cleared.
            If w_ErrMsg <> "" Then
                MessageBox.Show(w_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region "SubSimeSyori"
    ''' <summary>
    ''' Returns True only when the grid has exactly one selection range and that range spans exactly
    ''' one row, whose index comes back in PO_TargetRow. PO_TargetRow is 0 in every other case, and
    ''' 0 is also a valid row, so callers must check the return value rather than the row.
    ''' </summary>
    Private Function GetSankouBtnEnabled(ByRef PO_TargetRow As Integer) As Boolean
        '機能：参照ボタンの使用可否判定

        '戻り値：boolean

        Dim w_ret As Boolean = False
        Dim w_ErrMsg As String

        w_ErrMsg = ""

        Try
            PO_TargetRow = 0
            If spd1_Main.SelectionCount = 1 Then

                Dim w_SelRanges() As FarPoint.Win.Spread.Model.CellRange
                w_SelRanges = spd1_Main.GetSelections
                ' A single range of several rows, for example rows 3 to 5, still gives False.
                If w_SelRanges(0).RowCount = 1 Then
                    PO_TargetRow = w_SelRanges(0).Row
                    w_ret = True
                End If
            End If
        Catch ex As Exception
            Dim objTrace As New StackTrace
            Dim objFrame As StackFrame = objTrace.GetFrame(0)

            w_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            If w_ErrMsg <> "" Then
                MessageBox.Show(w_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        ' After an exception w_ret is still False, so the method reports the button as unusable.
        GetSankouBtnEnabled = w_ret

    End Function


    ''' <summary>
    ''' The whole closing runs in one transaction. Any Exit Try after BeginTrans leaves w_Trans
    ''' True, so the Finally block rolls back every supplier's changes, not just the one that
    ''' failed. The progress window can cancel the run between suppliers.
    ''' </summary>
    Private Sub SubSimeSyori()
        '機能:支払締切処理実行

        '引数:なし
        '戻り値:なし

        Dim w_ErrMsg As String
        Dim w_ret As Integer

        Dim w_Trans As Boolean
        Dim w_SimeDateNow As String

        Dim w_SaiWrnMsg As String = ""

        Dim w_lstTargetData As New List(Of typResult)
        Dim w_FocusCtrl As Control

        Dim clsProgress As FRM_COM09_001

        w_ErrMsg = ""
        clsProgress = Nothing
        Try

            '進捗状況表示クラスを生成
            clsProgress = New FRM_COM09_001(Me, True, C_GAMEN_NAME)

            ' Disabling the form stops the user from changing the selection or the closing date
            ' box while the loop and the helper functions read them. This matters because DoEvents
            ' lets input through. The Finally block enables the form again.
            Me.Enabled = False

            w_lstTargetData.Clear()

            '選択された発注データをリストに格納
            For Each w_CellrRange As FarPoint.Win.Spread.Model.CellRange In spd1_Main.GetSelections

                For r As Integer = w_CellrRange.Row To w_CellrRange.Row + w_CellrRange.RowCount - 1
                    '仕入先単位にリストに登録する。
                    w_lstTargetData.Add(m_Result(r))
                Next
            Next

            ' Nothing is selected here. The transaction has not started yet, so only the message
            ' is shown.
            If w_lstTargetData.Count < 1 Then
                w_ErrMsg = "選択されていません。"
                Exit Try
            End If

            ' When approval is in use, the code of every row with MI_APPROVAL_CNT above 0 is
            ' collected. For example, codes A01 and B02 give "A01 ,B02" in the message, and no
            ' data is changed.
            If gunySIR_APPROVAL_DENPYO = genmSiyoKbn.SiyoOn Then
                '仕入承認機能有りの場合

                Dim w_Message As String

                w_Message = ""
                '未承認チェック
                'データに未承認データが含まれている時、エラー
                For i As Integer = 0 To w_lstTargetData.Count - 1

                    With w_lstTargetData(i)
                        If .MI_APPROVAL_CNT > 0 And w_Message = "" Then
                            w_Message = w_Message & .SIHSK_CD
                        ElseIf .MI_APPROVAL_CNT > 0 And w_Message <> "" Then
                            w_Message = w_Message & " ,"
                            w_Message = w_Message & .SIHSK_CD
                        End If

                    End With

                Next
                If w_Message <> "" Then
                    w_ErrMsg = "未承認の仕入伝票が存在するため、締切処理を実行できません。" & vbCrLf & "(仕入先コード[ " & w_Message & " ])"
                    Exit Try
                End If

            End If

            '運用ログ出力
            FK01_WriteOpeLog("実行", "支払締切日: " & txtSimeYmd.Text & ", " &
                             "１行目の支払先コード: " & w_lstTargetData(0).SIHSK_CD & ", " &
                             "指定支払先件数: " & CStr(w_lstTargetData.Count))

            '更新日時をセット
            w_SimeDateNow = gcnnMain.GetSvrTime(False)

            'iniファイルに前回実行時の値を書き込む
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SimeYmd", txtSimeYmd.Text)

            '開始時設定値をローカルファイルに書込み
            If gcnnMain.BeginTrans() <> 0 Then       'トランザクション開始
                ' The log entry and the saved closing date in the ini file were written before
                ' this point, so they remain even when the run later fails or is rolled back.
                w_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' w_Trans is set only after BeginTrans succeeds, so a failure to start never leads to
            ' a rollback.
            w_Trans = True

            '支払締め処理WKファイルクリア
            w_ret = Delete_LS10_SIHA(gstrKaiCd, w_ErrMsg)
            ' Delete_LS10_SIHA is called with only the company code, before any supplier's work
            ' row is added. Because it runs inside the transaction, a later rollback restores what
            ' it removed.
            If w_ret <> 0 Then Exit Try

            '進捗状況表示の設定
            clsProgress.ShowProgress(0, 0, w_lstTargetData.Count)

            ' For each supplier the order is: lock, credit-side slips, previous-period slips, work
            ' row, then master update. Every step writes its failure text into w_ErrMsg, and any
            ' nonzero result ends the whole run.
            For i As Integer = 0 To w_lstTargetData.Count - 1

                '支払先マスタに排他をかける
                w_ret = m_clsSir.Lock_M42_SIRSK(gstrKaiCd, w_lstTargetData(i).SIHSK_CD, w_ErrMsg, w_lstTargetData(i).CNTER)
                ' Any nonzero lock result, including -150 and -100, stops the run. The lock is
                ' given the row's CNTER value together with the supplier code.
                If w_ret = -150 OrElse w_ret = -100 OrElse w_ret <> 0 Then
                    Exit Try
                End If

                '一括税未処理データの場合、一括税伝票を削除し再度作成する。
                '掛分
                w_ret = UpdateIkkatuZeiDenpyo_Kake(w_lstTargetData(i), w_SimeDateNow, w_SaiWrnMsg, w_ErrMsg)
                If w_ret <> 0 Then
                    Exit Try
                End If

                '前回分
                w_ret = UpdateIkkatuZeiDenpyo_Mae(w_lstTargetData(i), w_SimeDateNow, w_SaiWrnMsg, w_ErrMsg)
                If w_ret <> 0 Then
                    Exit Try
                End If

                ' The slip functions, the work row and the supplier update all receive the
                ' w_SimeDateNow server time taken before the loop, so every row written in one run
                ' carries the same timestamp.
                w_ret = Insert_LS10_SIHA(w_lstTargetData(i), w_SimeDateNow, w_ErrMsg)
                If w_ret <> 0 Then Exit Try

                w_ret = Update_M42_SIRSK(w_lstTargetData(i).SIHSK_CD, w_SimeDateNow, w_ErrMsg)
                If w_ret <> 0 Then Exit Try

                ' Progress advances only after the supplier's writes succeed. DoEvents lets the
                ' progress window repaint and register a Cancel click.
                clsProgress.ShowProgress(0, i + 1, w_lstTargetData.Count)
                Application.DoEvents()  '画面全体再描画（進行状況表示再描画）

                ' Cancelling exits with w_Trans still True, so the Finally rollback also undoes
                ' suppliers that had already finished.
                If clsProgress.CancelClicked Then
                    'キャンセルボタン押下時処理
                    w_ErrMsg = "処理を中止しました。" & vbCrLf & "（すべての更新を取り消しました。）"
                    Exit Try
                End If

            Next

            ' The commit is reached only after every selected supplier has succeeded.
            gcnnMain.Commit()   '更新内容を反映
            w_Trans = False

            ' Warning text passed back through the slip functions is shown only after a successful
            ' commit; a failed run never shows it.
            If w_SaiWrnMsg <> "" Then
                '警告あり
                MessageBox.Show(w_SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '終了後モード：指定モードに遷移
            SubChangeMode(MyMode.Joken)
            ' w_FocusCtrl is set only on success. After an error it stays Nothing, and focus goes
            ' to the first control after pnlJoken1.
            w_FocusCtrl = pnlSimeType

        Catch ex As Exception
            Dim objTrace As New StackTrace
            Dim objFrame As StackFrame = objTrace.GetFrame(0)

            w_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            If w_Trans Then
                ' This rollback covers every exit after BeginTrans: failed steps, cancel and
                ' exceptions.
                gcnnMain.RollBack()
                w_Trans = False 'トランザクション保留中
            End If

            Try
                ' Closing the progress window has its own Try, so a failure there cannot skip
                ' re-enabling the form or showing the error.
                If clsProgress IsNot Nothing Then
                    clsProgress.Close()
                    clsProgress = Nothing
                End If

            Catch ex As Exception
                'エラーが発生してもスルーする
            End Try

            ' The form must be enabled before focusing, because controls on a disabled form cannot
            ' take focus.
            Me.Enabled = True

            Try
                If w_FocusCtrl IsNot Nothing AndAlso w_FocusCtrl.Enabled Then
                    ' Panels and group boxes cannot take focus themselves. SelectNextControl moves
                    ' to the next tab stop inside or after them, and that control is then focused.
                    Select Case TypeName(w_FocusCtrl)
                        Case "Panel", "GroupBox"
                            Me.SelectNextControl(w_FocusCtrl, True, True, True, True)
                            Me.ActiveControl.Focus()
                        Case Else
                            w_FocusCtrl.Focus()
                    End Select
                Else
                    Me.SelectNextControl(pnlJoken1, True, True, True, True)
                    Me.ActiveControl.Focus()
                End If
                w_FocusCtrl = Nothing
            Catch ex As Exception
                'エラーが発生してもスルーする
            End Try

            ' The error is shown last, after rollback and with the form enabled again, so the
            ' message box is never left over a disabled form.
            If w_ErrMsg <> "" Then
                MessageBox.Show(w_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the credit-side lump-sum tax slip for one supplier and then recreates its payment
    ''' schedule row. The result is 0 on success; -255 stays as the return value on every Exit Try
    ''' or exception, and SubSimeSyori stops on any nonzero value. Both message arguments are
    ''' cleared on entry, so they hold only this call's texts.
    ''' </summary>
    Private Function UpdateIkkatuZeiDenpyo_Kake(ByVal PI_SelData As typResult, ByVal PI_MntYmd As String, ByRef PO_SaiWrnMsg As String, ByRef PO_ErrMsg As String) As Integer
        '機能: 一括税伝票から自動発行された支払予定データの支払額設定
        '戻値: 0:設定成功

        Dim w_ret As Integer
        Dim w_OlkHaraiYoteiGoukei As Decimal    'デフォルト設定の支払額
        Dim w_MihaHaraiYoteiGoukei As Decimal
        Dim w_KakeHaraiYoteiGoukei As Decimal

        Dim w_lstHaraiYoteiData As New List(Of CLS_D31_Sir.gtypSirHd)

        Dim w_retGen As Integer
        Dim w_retMiha As Integer

        Dim w_IkkatuZeiGenkake As Decimal
        Dim w_IkkatuZeiKake As Decimal


        Dim w_MihaIkkatuZei As Decimal

        Dim w_BeforeZeiritIkkatuZei As Decimal

        Dim w_IkkatuzeiSearchCond As CLS_D31_Sir.gtypSearchIkkatuzeiCond
        Dim w_lstZeiGen As New List(Of typBdZeiLine)
        Dim w_lstZeiMiha As New List(Of typBdZeiLine)

        Dim w_SirStruct As CLS_D31_Sir.gtypSirHd

        Dim w_KaisyuKbn As String = ""
        Dim w_Kaisyu As CLS_M23_Kaisyu.gtypKaisyu

        'マイナスで返される場合、呼び出し元で処理を中断
        UpdateIkkatuZeiDenpyo_Kake = -255

        '支払予定データに売掛金・未払金データが存在する場合は一旦削除する。
        '売掛金からは売上と同一のタイミングにて、伝票を自動発行する
        '未払金からは外部仕入の「月次処理」には無かった、差額処理（分納処理）にて、伝票を自動発行する

        Try
            PO_SaiWrnMsg = ""
            PO_ErrMsg = ""

            ' With no tax-rate entries, no slip is deleted or created, but the payment schedule
            ' below is still deleted and rebuilt.
            If PI_SelData.lstZeirit.Count > 0 Then
                '一括税データを生成
                w_lstZeiGen.Clear()
                w_lstZeiMiha.Clear()
                ' For each tax code and rate, three sums are taken: all lines, lines other than
                ' DENKU_CD '114', and '114' lines only. A return of 15 from a filtered sum means
                ' it found no data.
                For i As Integer = 0 To PI_SelData.lstZeirit.Count - 1
                    Dim w_KazeiCd As String
                    Dim w_Zeirit As Integer

                    Dim w_ZeiDataGen As New typBdZeiLine  '実計上、分納右側
                    Dim w_ZeiDataMiha As New typBdZeiLine '分納左側 税額0を返す

                    w_KazeiCd = PI_SelData.lstZeirit(i).KAZEI_CD
                    w_Zeirit = PI_SelData.lstZeirit(i).ZEIRIT

                    ' The unfiltered call gives the rounded total for the rate and its rounding
                    ' difference, which goes on this rate's line as its ZEI.
                    w_ret = CalcIkkatuZei(PI_SelData, w_KazeiCd, w_Zeirit, genmGenKakeFl.Kake, w_IkkatuZeiKake, w_BeforeZeiritIkkatuZei, PO_ErrMsg)
                    If w_ret < 0 Then
                        Exit Try
                    End If

                    ' Passing the literal 0 to the ByRef rounding-difference argument throws that
                    ' output away; only the unfiltered call's difference is used.
                    w_retGen = CalcIkkatuZei(PI_SelData, w_KazeiCd, w_Zeirit, genmGenKakeFl.Kake, w_IkkatuZeiGenkake, 0, PO_ErrMsg, 1)
                    If w_retGen < 0 Then
                        Exit Try
                    End If

                    w_retMiha = CalcIkkatuZei(PI_SelData, w_KazeiCd, w_Zeirit, genmGenKakeFl.Kake, w_MihaIkkatuZei, 0, PO_ErrMsg, 2)
                    If w_retMiha < 0 Then
                        Exit Try
                    End If

                    ' There are four cases. If both parts are found, the total is split between
                    ' the two lists. If only the non-'114' part is found, the whole total goes on
                    ' the first list. If only '114' lines are found, the whole total and its
                    ' difference go on the second list. If neither is found, nothing is added for
                    ' this rate.
                    If w_retGen = 0 Then
                        If w_retMiha = 0 Then
                            With w_ZeiDataMiha
                                .KAZEI_CD = w_KazeiCd
                                .ZEIRIT = w_Zeirit
                                .ZEI = 0
                                .IKKATUZEI = w_MihaIkkatuZei
                                .KAIK_IKKATUZEI = 0
                                .MIHA_IKKATUZEI = w_MihaIkkatuZei
                            End With

                            With w_ZeiDataGen
                                .KAZEI_CD = w_KazeiCd
                                .ZEIRIT = w_Zeirit
                                .ZEI = w_BeforeZeiritIkkatuZei
                                ' The first line gets what remains after the '114' share, so the
                                ' two lines add up to the unfiltered total. For example, a total
                                ' of 1000 and a share of 300 give 700 here and 300 on the other
                                ' line. The rounding difference sits only on this line, so it is
                                ' counted once.
                                .IKKATUZEI = w_IkkatuZeiKake - w_MihaIkkatuZei
                                .KAIK_IKKATUZEI = w_IkkatuZeiKake - w_MihaIkkatuZei
                                .MIHA_IKKATUZEI = 0
                            End With

                            w_lstZeiGen.Add(w_ZeiDataGen)
                            w_lstZeiMiha.Add(w_ZeiDataMiha)
                        Else
                            With w_ZeiDataGen
                                .KAZEI_CD = w_KazeiCd
                                .ZEIRIT = w_Zeirit
                                .ZEI = w_BeforeZeiritIkkatuZei
                                .IKKATUZEI = w_IkkatuZeiKake
                                .KAIK_IKKATUZEI = w_IkkatuZeiKake
                                .MIHA_IKKATUZEI = 0
                            End With
                            w_lstZeiGen.Add(w_ZeiDataGen)
                        End If
                    ElseIf w_retMiha = 0 Then
                        With w_ZeiDataMiha
                            .KAZEI_CD = w_KazeiCd
                            .ZEIRIT = w_Zeirit
                            .ZEI = w_BeforeZeiritIkkatuZei
                            .IKKATUZEI = w_IkkatuZeiKake
                            .KAIK_IKKATUZEI = 0
                            .MIHA_IKKATUZEI = w_IkkatuZeiKake
                        End With
                        w_lstZeiMiha.Add(w_ZeiDataMiha)
                    End If

                Next

                '削除対象データを取得
                w_IkkatuzeiSearchCond.Initialize()

                ' Existing credit-side lump-tax slips for this supplier and closing date are found
                ' and deleted before new ones are made, so rerunning the closing replaces them
                ' instead of adding more.
                w_IkkatuzeiSearchCond.GenkakeFl = genmGenKakeFl.Kake
                w_IkkatuzeiSearchCond.SihskCd = PI_SelData.SIHSK_CD
                w_IkkatuzeiSearchCond.SimeYmd = txtSimeYmd.Text

                w_ret = m_clsSir.GetDenpyoLst_IkkatuZei(w_IkkatuzeiSearchCond, w_lstHaraiYoteiData, PO_ErrMsg)
                Select Case w_ret
                    Case 0                       '読込正常終了
                        For i As Integer = 0 To w_lstHaraiYoteiData.Count - 1
                            ' Each found slip is cloned and marked for deletion before it is
                            ' passed to DeleteOneDenpyo_IkkatuZei.
                            w_SirStruct = w_lstHaraiYoteiData(i).Clone

                            w_SirStruct.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
                            w_ret = m_clsSir.DeleteOneDenpyo_IkkatuZei(w_SirStruct, PI_MntYmd, False, PO_ErrMsg, False)
                            If w_ret <> 0 Then Exit Try
                        Next
                    ' A result of 15 is treated as nothing to delete, and the run goes on; any
                    ' other nonzero result stops with the callee's message.
                    Case 15
                        '該当するデータが存在しなかったとき、何もせず終了
                    Case Else
                        '上記以外のエラー
                        Exit Try

                End Select

                '一括税買掛伝票を作成
                If w_lstZeiGen.Count > 0 OrElse w_lstZeiMiha.Count > 0 Then
                    '一括税伝票入力
                    Dim w_LineNo As Integer
                    Dim w_DataNo As Integer
                    w_LineNo = 1                                 '明細行No
                    ' The same constant bounds LINE_NO in CalcIkkatuZei's query, which leaves
                    ' lines at or above it out of the tax sums.
                    w_DataNo = gunyTAX_LAST_LINE_NO              '最終行と同じ番号をセット

                    w_SirStruct.Initialize()

                    ' One header serves both bodies, so lines from both lists go onto a single
                    ' slip: the first list with code "995" and the second with "997".
                    w_ret = MakeSirStruct_Hd(PI_SelData, genmGenKakeFl.Kake, w_SirStruct, PO_ErrMsg)
                    If w_ret <> 0 Then Exit Try

                    If w_lstZeiGen.Count > 0 Then
                        '実計上
                        w_ret = MakeSirStruct_Bd(PI_SelData, genmGenKakeFl.Kake, "995", w_LineNo, w_DataNo, w_lstZeiGen, w_SirStruct, PO_ErrMsg)
                        If w_ret <> 0 Then Exit Try
                    End If

                    If w_lstZeiMiha.Count > 0 Then
                        'MHA，MIH:分納
                        w_ret = MakeSirStruct_Bd(PI_SelData, genmGenKakeFl.Kake, "997", w_LineNo, w_DataNo, w_lstZeiMiha, w_SirStruct, PO_ErrMsg)
                        If w_ret <> 0 Then Exit Try
                    End If

                    '一括税伝票を登録
                    w_ret = m_clsSir.InsertOneDenpyo_IkkatuZei(w_SirStruct, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, False)
                    If w_ret <> 0 Then Exit Try

                End If

            End If

            '支払予定削除（未払金があった場合に必要となる）
            w_ret = m_clsSir.Delete_R23_KESAI_YOTEI(gstrKaiCd, PI_SelData.SIHSK_CD, txtSimeYmd.Text, PO_ErrMsg)
            If w_ret <> 0 Then Exit Try

            '窓口支払額の算出
            '次残、総額、取消金額、消費税額を算出
            w_ret = CalcGokeiKin(PI_SelData, w_OlkHaraiYoteiGoukei, PO_ErrMsg, False)
            If w_ret < 0 Then Exit Try

            ' CalcGokeiKin runs twice, once without and once with its last flag. A negative result
            ' stops the run; a positive one is accepted.
            w_ret = CalcGokeiKin(PI_SelData, w_MihaHaraiYoteiGoukei, PO_ErrMsg, True)
            If w_ret < 0 Then Exit Try

            ' The credit-purchase total is the full total minus the 114 share. Example: 10000
            ' total and 3000 share gives 7000. The rounding differences on the 995 and 997 lines
            ' are then added to each side and to the total.
            w_KakeHaraiYoteiGoukei = w_OlkHaraiYoteiGoukei - w_MihaHaraiYoteiGoukei

            ' The ZEI values are the rounding differences from CalcIkkatuZei. For example, a
            ' first-list ZEI of 2 raises a credit total of 7000 to 7002 and a full total of 10000
            ' to 10002. In the split case the second list's ZEI is 0, so each difference is added
            ' once.
            If w_lstZeiGen.Count > 0 Then
                For i As Integer = 0 To w_lstZeiGen.Count - 1
                    w_KakeHaraiYoteiGoukei = w_KakeHaraiYoteiGoukei + w_lstZeiGen(i).ZEI
                    w_OlkHaraiYoteiGoukei = w_OlkHaraiYoteiGoukei + w_lstZeiGen(i).ZEI
                Next
            End If

            If w_lstZeiMiha.Count > 0 Then
                For i As Integer = 0 To w_lstZeiMiha.Count - 1
                    w_MihaHaraiYoteiGoukei = w_MihaHaraiYoteiGoukei + w_lstZeiMiha(i).ZEI
                    w_OlkHaraiYoteiGoukei = w_OlkHaraiYoteiGoukei + w_lstZeiMiha(i).ZEI
                Next
            End If

            '支払額が発生しない仕入伝票は支払予定データが作成されていないケースが存在するため、
            ' 支払額の発生してない支払先は回収日を取得する処理に入らない
            If w_OlkHaraiYoteiGoukei <> 0 Then

                '締日現在の締日を取得
                w_ret = FK01_CheckSimeYmd(txtSimeYmd.Text, PI_SelData.SimeYmdChkArgs, w_KaisyuKbn, "", PO_ErrMsg)
                ' FK01_CheckSimeYmd returns the collection code for this closing date in
                ' w_KaisyuKbn. A result of 0 with a blank code, a result of -100, and any other
                ' nonzero result all stop the run; the first two get their own message.
                Select Case w_ret
                    Case 0
                        If w_KaisyuKbn.Trim = "" Then
                            PO_ErrMsg = "この締日に対応する回収方法が設定されていないため、" & vbCrLf &
                                        "支払予定データを作成できません。" & vbCrLf &
                                        "（支払先コード[" & PI_SelData.SIHSK_CD.Trim & "]）" & vbCrLf &
                                        vbCrLf &
                                        "一旦、この画面を終了し、[メニュー]→[仕入先登録]で" & vbCrLf &
                                        "仕入先登録画面を開き、締日に対応する回収方法が" & vbCrLf &
                                        "全て設定されているか確認して下さい。"
                            Exit Try
                        End If
                    Case -100
                        PO_ErrMsg = "仕入先マスタの締日と仕入伝票の支払締日が一致しないものがあります。" & vbCrLf &
                                    "（支払先コード[" & PI_SelData.SIHSK_CD.Trim & "]）" & vbCrLf &
                                    vbCrLf &
                                    "一旦、この画面を終了し、[メニュー]→[仕入入力]で" & vbCrLf &
                                    "仕入入力画面を開き、上記支払先の仕入伝票の支払締日を" & vbCrLf &
                                    "仕入先マスタの締日と一致するよう修正して下さい。"
                        Exit Try
                    Case Else
                        Exit Try
                End Select

                '回収日付を取得
                '回収・支払方法マスタから回収日付を抽出
                w_ret = m_clsKaisyu.GetOneKaisyu(w_KaisyuKbn, w_OlkHaraiYoteiGoukei, w_Kaisyu, PO_ErrMsg)
                ' GetOneKaisyu is given both the collection code and the total. A result of 15
                ' gets a message naming both values, while other failures keep the callee's
                ' message.
                If w_ret <> 0 Then
                    If w_ret = 15 Then
                        PO_ErrMsg = "回収・支払方法マスタのデータが不足しているため、" & vbCrLf &
                                    "支払予定データを作成できません。" & vbCrLf &
                                    "（回収方法コード[" & w_KaisyuKbn & "]　対象金額[" & w_OlkHaraiYoteiGoukei & "]）" & vbCrLf &
                                    vbCrLf &
                                    "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" & vbCrLf &
                                    "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" & vbCrLf &
                                    "範囲内になるデータが登録されているか確認して下さい。"
                    End If
                    Exit Try
                End If
                '支払先データ単位に新規データ作成
                w_ret = m_clsSir.InsertKesaiYoteiDataToDB(gstrKaiCd,
                                                    PI_SelData.SIHSK_CD,
                                                    txtSimeYmd.Text,
                                                    w_OlkHaraiYoteiGoukei,
                                                    w_KakeHaraiYoteiGoukei,
                                                    w_MihaHaraiYoteiGoukei,
                                                    w_Kaisyu,
                                                    PI_MntYmd,
                                                    False,
                                                    PO_ErrMsg, 0)
                ' The new schedule row receives the full total, the credit total and the second
                ' total, all of which already include the rounding differences.
                If w_ret <> 0 Then Exit Try

            End If
            Return 0

        Catch ex As Exception
            Dim objTrace As New StackTrace
            Dim objFrame As StackFrame = objTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the previous-period lump-sum tax slip for one supplier using GENKAKE_FL Mae. Unlike
    ''' the credit-side function, it takes one unfiltered sum per rate, uses code "996" for both the
    ''' search and the body, and does not touch the payment schedule. Return codes follow the same
    ''' -255 or 0 pattern.
    ''' </summary>
    Private Function UpdateIkkatuZeiDenpyo_Mae(ByVal PI_SelData As typResult, ByVal PI_MntYmd As String, ByRef PO_SaiWrnMsg As String, ByRef PO_ErrMsg As String) As Integer
        '機能: 一括税伝票から自動発行された支払予定データの支払額設定
        '戻値: 0:設定成功

        Dim w_ret As Integer

        Dim w_lstHaraiYoteiData As New List(Of CLS_D31_Sir.gtypSirHd)

        Dim w_IkkatuzeiSearchCond As CLS_D31_Sir.gtypSearchIkkatuzeiCond
        Dim w_ZeiDataMae As typBdZeiLine
        Dim w_lstZeiMae As New List(Of typBdZeiLine)

        Dim w_SirStruct As CLS_D31_Sir.gtypSirHd

        'マイナスで返される場合、呼び出し元で処理を中断
        UpdateIkkatuZeiDenpyo_Mae = -255

        '前回分当月分一括税
        Try
            PO_SaiWrnMsg = ""
            PO_ErrMsg = ""

            '未払金を処理

            '前回分一括税額を設定
            If PI_SelData.lstZeirit_Mae.Count > 0 Then
                '一括税データを生成
                w_lstZeiMae.Clear()

                ' Here CalcIkkatuZei writes straight into the line's IKKATUZEI and ZEI, so every
                ' line carries its own rounding difference. A result of 15 is not negative, so the
                ' rate still gets a line, with both amounts 0.
                For i As Integer = 0 To PI_SelData.lstZeirit_Mae.Count - 1
                    Dim w_KazeiCd As String
                    Dim w_Zeirit As Integer

                    w_KazeiCd = PI_SelData.lstZeirit_Mae(i).KAZEI_CD
                    w_Zeirit = PI_SelData.lstZeirit_Mae(i).ZEIRIT

                    w_ZeiDataMae = New typBdZeiLine

                    w_ret = CalcIkkatuZei(PI_SelData, w_KazeiCd, w_Zeirit, genmGenKakeFl.Mae, w_ZeiDataMae.IKKATUZEI, w_ZeiDataMae.ZEI, PO_ErrMsg)

                    If w_ret < 0 Then   '処理中断
                        Exit Try
                    End If
                    ' The whole amount goes to KAIK_IKKATUZEI; MIHA_IKKATUZEI is not set here.
                    w_ZeiDataMae.KAIK_IKKATUZEI = w_ZeiDataMae.IKKATUZEI
                    w_ZeiDataMae.KAZEI_CD = w_KazeiCd
                    w_ZeiDataMae.ZEIRIT = w_Zeirit
                    w_lstZeiMae.Add(w_ZeiDataMae)
                Next

                '削除対象データを取得
                w_IkkatuzeiSearchCond.Initialize()

                w_IkkatuzeiSearchCond.GenkakeFl = genmGenKakeFl.Mae
                w_IkkatuzeiSearchCond.SihskCd = PI_SelData.SIHSK_CD
                w_IkkatuzeiSearchCond.SimeYmd = txtSimeYmd.Text
                ' Unlike the credit-side search, this one also filters on DENKU_CD "996", the code
                ' the new body uses, so only slips with that code are replaced.
                w_IkkatuzeiSearchCond.DenkuCd = "996"

                w_ret = m_clsSir.GetDenpyoLst_IkkatuZei(w_IkkatuzeiSearchCond, w_lstHaraiYoteiData, PO_ErrMsg)
                Select Case w_ret
                    Case 0                       '読込正常終了
                        For i As Integer = 0 To w_lstHaraiYoteiData.Count - 1
                            w_SirStruct = w_lstHaraiYoteiData(i).Clone

                            w_SirStruct.KousinSiji = CLS_D31_Sir.enmKouSiji.Del
                            w_ret = m_clsSir.DeleteOneDenpyo_IkkatuZei(w_SirStruct, PI_MntYmd, False, PO_ErrMsg, False)
                            If w_ret <> 0 Then Exit Try
                        Next
                    Case 15
                        '該当するデータが存在しなかったとき、何もせず終了
                    Case Else
                        '上記以外のエラー
                        Exit Try

                End Select

                '一括税買掛伝票を作成
                If w_lstZeiMae.Count > 0 Then
                    '一括税伝票入力
                    Dim w_LineNo As Integer
                    Dim w_DataNo As Integer
                    w_LineNo = 1                                 '明細行No
                    w_DataNo = gunyTAX_LAST_LINE_NO              '最終行と同じ番号をセット

                    w_SirStruct.Initialize()

                    ' The header is built before the single body, in the same order as on the
                    ' credit side.
                    w_ret = MakeSirStruct_Hd(PI_SelData, genmGenKakeFl.Mae, w_SirStruct, PO_ErrMsg)
                    If w_ret <> 0 Then Exit Try

                    w_ret = MakeSirStruct_Bd(PI_SelData, genmGenKakeFl.Mae, "996", w_LineNo, w_DataNo, w_lstZeiMae, w_SirStruct, PO_ErrMsg)
                    If w_ret <> 0 Then Exit Try

                    '一括税伝票を登録
                    w_ret = m_clsSir.InsertOneDenpyo_IkkatuZei(w_SirStruct, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, False)
                    If w_ret <> 0 Then Exit Try

                End If

            End If

            Return 0

        Catch ex As Exception
            Dim objTrace As New StackTrace
            Dim objFrame As StackFrame = objTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Sums untreated, booked purchase lines for one supplier, closing date, GENKAKE_FL, tax code
    ''' and rate, and recomputes their tax as a single amount. PO_IkkatuZei is the rounded
    ''' recomputed tax, and PO_HasuuZei is that amount minus the stored line tax. PI_CalcKbn 0 takes
    ''' all lines, 1 leaves out DENKU_CD '114', and 2 takes only those. Returns 0 on success, 15
    ''' when the adapter reports Com01Err.Inv, and -255 otherwise.
    ''' </summary>
    Private Function CalcIkkatuZei(ByVal PI_SelData As typResult, ByVal PI_KazeiCd As String, ByVal PI_Zeirit As Integer, ByVal PI_GenkakeFl As genmGenKakeFl,
                                   ByRef PO_IkkatuZei As Decimal, ByRef PO_HasuuZei As Decimal, ByRef PO_ErrMsg As String, Optional ByVal PI_CalcKbn As Integer = 0) As Integer
        '機能：一括税額計算

        'スプシ説明
        '　■一括計算をする場合
        '　　 一括税額 = IF(一括計算区分 = "一括", 発注伝票の一括消費税(消費税端算区分) ※発注伝票の消費税額新計区分が一括のため、会社マスタではなく伝票マスタ値を優先),
        '　　　　　　　　(支払額計 - 検収済額計)) * (消費税率(会社マスタ)/発注伝票の消費税率))

        Dim tMyException As Com01Def.Com01Err
        Dim sb As New System.Text.StringBuilder
        Dim w_DataSetHd As DataSet = Nothing

        Dim w_ZeiDdaSum As Decimal
        Dim w_HasuuZeiSum As Decimal

        Dim w_Zeikin As Decimal

        CalcIkkatuZei = -255

        w_ZeiDdaSum = 0                                            '該当する消費税額の合計をクリア
        w_HasuuZeiSum = 0

        Try
            PO_IkkatuZei = 0
            PO_HasuuZei = 0

            '仕入データを読込
            PO_ErrMsg = ""
            sb.Length = 0

            sb.AppendLine("SELECT ")
            sb.AppendLine(" SB.KAZEI_CD, ")
            sb.AppendLine(" SB.ZEIRIT, ")
            sb.AppendLine(" SUM(SB.ZEIOFF) AS ZEIOFF, ")
            sb.AppendLine(" SUM(SB.ZEI) AS ZEI ")
            sb.AppendLine("FROM ")
            sb.AppendLine(" D31_SIR_HD AS SH ")
            sb.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            sb.AppendLine("   SB.DATA_NO = SH.DATA_NO AND ")
            ' Each string value is wrapped in quotes with single quotes doubled, because the SQL
            ' is built by concatenation.
            sb.AppendLine("   SB.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            sb.AppendLine("WHERE ")
            sb.AppendLine(" SH.SIHSK_CD = '" & Replace(PI_SelData.SIHSK_CD, "'", "''") & "' AND ")
            sb.AppendLine(" SH.SIME_YMD = '" & Replace(Com06_DDto99(txtSimeYmd.Text), "'", "''") & "' AND ")
            ' Only headers with TAX_PROC_FL 0 and KEIJO_FL 1 are summed.
            sb.AppendLine(" SH.TAX_PROC_FL = " & CStr(0) & " AND ")
            sb.AppendLine(" SH.GENKAKE_FL = " & CStr(PI_GenkakeFl) & " AND ")

            '仕入伝票の集計抽出条件　処理区分
            Select Case PI_CalcKbn
                Case 1      '通常集計（一般購入を一括税額以外）
                    sb.AppendLine(" SB.DENKU_CD <> '114' AND ")
                Case 2      '一般購入分の集計
                    sb.AppendLine(" SB.DENKU_CD = '114' AND ")
            End Select

            sb.AppendLine(" SH.KEIJO_FL = " & CStr(1) & " AND ")

            '指定締日より後は仕入れた場合も、当該締日に一括税額を繰り越さねばならない
            '仮締か否かで一番古い仕入伝票の日付を条件と設定して対応

            '仮締の場合 指定締日より後の一番古い仕入伝票を条件とする
            If txtKariSimeYmd.Value.HasValue Then
                ' When the provisional closing date has a value, purchase slips dated after it are
                ' left out; the box's text is compared as written.
                sb.AppendLine(" SH.DEN_YMD <= '" & Replace(txtKariSimeYmd.Text, "'", "''") & "' AND ")
            End If

            '一括税データは除く
            sb.AppendLine(" SB.LINE_NO < " & CStr(gunyTAX_LAST_LINE_NO) & " AND ")

            sb.AppendLine(" SB.ZEIRIT = " & CStr(PI_Zeirit) & " AND ")
            sb.AppendLine(" SB.KAZEI_CD = '" & Replace(PI_KazeiCd, "'", "''") & "' AND ")
            sb.AppendLine(" SH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            ' With ZEIRIT and KAZEI_CD fixed and the grouping on both, the query returns at most
            ' one row, so the loop below runs once or not at all.
            sb.AppendLine("GROUP BY ")
            sb.AppendLine(" SB.KAZEI_CD, SB.ZEIRIT ")

            w_DataSetHd = New DataSet
            tMyException = gcnnMain.ExecuteAdapter(sb.ToString, w_DataSetHd, "")

            ' An empty result that the adapter reports as success adds nothing in the loop, and
            ' the method still returns 0.
            If tMyException <> 0 Then
                If tMyException = Com01Def.Com01Err.Inv Then
                    '対象データなし
                    Return 15

                Else
                    PO_ErrMsg = "仕入データの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            For i As Integer = 0 To w_DataSetHd.Tables(0).Rows.Count - 1

                With w_DataSetHd.Tables(0).Rows(i)
                    '仮受消費税を仮計算
                    w_Zeikin = CDec(.Item("ZEI"))

                    '該当する消費税額の合計を計算
                    w_ZeiDdaSum += w_Zeikin
                    ' The tax is recomputed from the tax-exclusive sum. For example, ZEIOFF 12345
                    ' at ZEIRIT 10 gives 1234.5 before rounding, while ZEI holds the stored line
                    ' tax.
                    w_HasuuZeiSum += (CDec(.Item("ZEIOFF")) * CInt(.Item("ZEIRIT")) / 100)

                End With
            Next

            '画面設定（一括税表示）用の丸め処理
            w_HasuuZeiSum = CDec(COM07_RoundDecimal(w_HasuuZeiSum, 0, PI_SelData.TAX_HSU_FL, False))

            'w_IkkatuZeiの算出
            PO_IkkatuZei = w_HasuuZeiSum
            PO_HasuuZei = w_HasuuZeiSum - w_ZeiDdaSum
            Return 0

        Catch ex As Exception
            Dim objTrace As New StackTrace
            Dim objFrame As StackFrame = objTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            Try
                ' The DataSet is disposed on every path, including the early Return 15.
                If w_DataSetHd IsNot Nothing Then
                    w_DataSetHd.Dispose()
                    w_DataSetHd = Nothing
                End If
            Catch ex As Exception
                '例外が発生してもスルー
            End Try
        End Try


    End Function

#End Region

End Class
