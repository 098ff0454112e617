' Loads the operation settings into a spread grid for display and editing, and writes changed
' settings back. Display runs in two stages: bgWorkerHyoji's DoWork fetches the settings, and its
' completion handler reads the module-level DataSet MDL_C15_Main.m_unyoData, fills each spread row
' by the key in column 0, decides which rows are visible and editable, and then disposes that
' DataSet. The editable and visible state comes from the start date, the approval option, the
' approval masters and the FB flag. F5 validates and starts bgWorkerKousin, which runs KousinUnyo
' on the UI thread to gather changed rows, build log details and update the database. Its
' completion handler warns about an accounting-software change, fetches the settings again and
' calls FncShowItiran. From the start of F5 until the update worker completes, the form stays
' disabled and the progress animation is shown.
Partial Public Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001

    '会計ソフト変更の有無

    Private Sub bgWorkerHyoji_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        ' An empty strMSG means nothing to report; the Finally block shows a message box only when
        ' a failed step or an exception has filled it.
        Dim strMSG As String = ""
        Try
            ' Starts as the error code so that an early Exit Try or an exception leaves -255,
            ' which the completion handler treats as a failed fetch because it tests for any
            ' negative result.
            e.Result = -255     '処理結果：エラー

            '運用設定データ取得
            If MDL_C15_001.GetUnyoInfo(strMSG, False) < 0 Then
                Exit Try
            End If

            '会計ソフトの変更フラグ初期化
            m_chkKaikeiSoft = False

            ' Only reached when GetUnyoInfo returned zero or more, so zero in e.Result means the
            ' settings were fetched and the change flag was reset.
            e.Result = 0        '処理結果：正常
        Catch ex As Exception
            ' A StackTrace built here has this handler itself as frame 0, so the message gives the
            ' exception text followed by the class and method name of the handler that caught it;
            ' every other handler below uses the same pattern.
            Dim stch_err As New System.Diagnostics.StackTrace()
            Dim stfm_err As System.Diagnostics.StackFrame = stch_err.GetFrame(0)
            strMSG = ex.Message + ControlChars.CrLf _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.ReflectedType.ToString _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the fetch and does all the display work. It checks the worker
    ''' result, looks up rows by key in the fetched table, works out one editability flag per
    ''' approval document kind, fills and shows or hides each spread row, numbers the visible rows,
    ''' and sets up the remaining controls. The Finally block always re-enables the form and
    ''' disposes the shared DataSet, whether this handler succeeds or fails.
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        Dim strMSG As String = ""

        Dim RtnCD As Integer     'システム関数の戻り値

        Dim sheet As FarPoint.Win.Spread.SheetView
        Dim dtUnyoData As DataTable
        Dim strUNYO_KEY As String

        Dim strKAISI_YMD As String
        Dim drUNYO As DataRow        '運用取得レコードバッファ

        ' Each flag starts True (editable) and is set to False only when that document kind has
        ' approval switched on but has no approval master entry or no approver, which later locks
        ' its value cell.
        Dim MIT_APPROVAL_FL As Boolean = True   '見積書承認選択 ON -> True, OFF -> False
        Dim JYU_APPROVAL_FL As Boolean = True   '受領書承認選択 ON -> True, OFF -> False
        Dim URI_APPROVAL_FL As Boolean = True   '売上書承認選択 ON -> True, OFF -> False
        Dim HTU_APPROVAL_FL As Boolean = True   '発注書承認選択 ON -> True, OFF -> False
        Dim SIR_APPROVAL_FL As Boolean = True   '請求書承認選択 ON -> True, OFF -> False

        Dim strDENPYO_KUBUN As String = ""

        ' Stays False when the FB_HIKI_NYUKIN_OPTION key is missing, so the FB payment rows are
        ' hidden by default.
        Dim chkFB_HIKI_NYUKIN_OPTION As Boolean = False   'ＦＢ大口引き落とし入金選択 ON -> True, OFF -> False

        Try

            '*****************************************
            '*   データ取得エラーの場合、            *
            '*   トップ画面へ戻る                    *
            '*****************************************
            If CInt(e.Result) < 0 Then
                ' On a failed fetch the screen goes to its init-error mode and returns to the top
                ' screen, and no spread data is touched.
                Call SubChangeMode(MyMode.InitErr)
                FK01.FK01_FncToTopGamenEx(Me.Handle, strMSG)
                Exit Try
            End If

            'スプレッドシート取得
            sheet = spdMain.ActiveSheet()
            dtUnyoData = MDL_C15_Main.m_unyoData.Tables(0)
            ' Setting UNYO_KEY as the primary key is what makes every Rows.Find below search by
            ' setting key; if that column held duplicate or null keys this would throw, and the
            ' Catch would show the message.
            dtUnyoData.PrimaryKey = {dtUnyoData.Columns("UNYO_KEY")}

            ' The start-date row is required: without it the handler stops before filling the
            ' grid, though the Finally still disposes the data and shows this message.
            drUNYO = dtUnyoData.Rows.Find("KAISI_YMD")
            If drUNYO Is Nothing Then
                strMSG = "導入開始日が運用設定マスタにありません"
                Exit Try
            End If
            strKAISI_YMD = Trim(drUNYO.Item("UNYO_VAL"))

            '*****************************************
            '*   ＦＢ大口引き落とし入金選択はライセンスに依存  *
            '*****************************************
            drUNYO = dtUnyoData.Rows.Find("FB_HIKI_NYUKIN_OPTION")
            If drUNYO Is Nothing Then
                chkFB_HIKI_NYUKIN_OPTION = False
            Else
                ' The stored text goes through CInt and then CBool, so "0" gives False and any
                ' nonzero number, such as "1" or "2", gives True; non-numeric text throws and is
                ' reported by the Catch.
                chkFB_HIKI_NYUKIN_OPTION = CBool(CInt(drUNYO.Item("UNYO_VAL")))
            End If

            '*****************************************
            '*   承認オプションOFFの場合  承認伝票の設定項目非表示
            '************************************************************
            Dim intSyouninOption As Integer = 0
            ' Only the value 1 in intSyouninOption after this call turns on the approver checks
            ' below and the display of the five approval rows; any other value skips the checks
            ' and hides those rows.
            Call MDL_C15_001.SyouninOption_ON(intSyouninOption, strMSG)
            If intSyouninOption = 1 Then
                ' Index 0 to 4 maps to quotation, receipt, sales, order and invoice approval, with
                ' document class codes C, 4, 5, 0 and 1. The same index is reused in the inner
                ' Select blocks to clear the matching flag.
                For i As Integer = 0 To 4
                    Select Case i
                        Case 0
                            '見積書承認選択
                            strDENPYO_KUBUN = "C"
                            drUNYO = dtUnyoData.Rows.Find("MIT_APPROVAL_DENPYO")
                        Case 1
                            '受領書承認選択
                            strDENPYO_KUBUN = "4"
                            drUNYO = dtUnyoData.Rows.Find("JYU_APPROVAL_DENPYO")
                        Case 2
                            '売上書承認選択
                            strDENPYO_KUBUN = "5"
                            drUNYO = dtUnyoData.Rows.Find("URI_APPROVAL_DENPYO")
                        Case 3
                            '発注書承認選択
                            strDENPYO_KUBUN = "0"
                            drUNYO = dtUnyoData.Rows.Find("HTU_APPROVAL_DENPYO")
                        Case 4
                            '請求書承認選択
                            strDENPYO_KUBUN = "1"
                            drUNYO = dtUnyoData.Rows.Find("SIR_APPROVAL_DENPYO")
                    End Select
                    If drUNYO Is Nothing Then
                        ' A missing approval key row aborts the whole display, and the message
                        ' names the document class code, for example "伝票分類ｺｰﾄﾞ4" for the receipt
                        ' entry at index 1.
                        strMSG = "対象の承認伝票が運用設定マスタにありません" & ControlChars.CrLf & "伝票分類ｺｰﾄﾞ" & strDENPYO_KUBUN
                        Exit Try
                    End If
                    ' The master lookups only run when the setting's value is 1; for any other
                    ' number the flag stays True and the cell stays editable.
                    If CInt(Trim(drUNYO.Item("UNYO_VAL"))) = 1 Then
                        '----------------------------------------------------------
                        '*   承認機能を利用するなら承認者が存在しないとエラー *
                        '----------------------------------------------------------
                        RtnCD = MDL_C15_001.Seek_ApprovalFl(strDENPYO_KUBUN, strMSG)
                        ' The return code 15 means an approval master entry exists and 0 means it
                        ' does not. Any other code exits the whole handler, so the grid is left
                        ' unfilled and whatever strMSG holds is shown.
                        Select Case RtnCD
                            Case 15     '承認情報マスタに存在する
                                ' An approval entry alone is not enough: an approver must also
                                ' exist, or the item is locked just as if the entry were missing.
                                RtnCD = MDL_C15_001.Seek_Approver(strDENPYO_KUBUN, strMSG)
                                Select Case RtnCD
                                    Case 15     '承認者情報マスタに承認者が存在する
                                    Case 0      '承認者情報マスタに承認者が存在しない場合
                                        '----------------------------------------------------------
                                        '*   承認者が存在しない場合該当項目変更不可 *
                                        '----------------------------------------------------------
                                        Select Case i
                                            Case 0
                                                MIT_APPROVAL_FL = False
                                            Case 1
                                                JYU_APPROVAL_FL = False
                                            Case 2
                                                URI_APPROVAL_FL = False
                                            Case 3
                                                HTU_APPROVAL_FL = False
                                            Case 4
                                                SIR_APPROVAL_FL = False
                                        End Select
                                    ' A failed approver lookup also ends the display, leaving the
                                    ' remaining document kinds unchecked.
                                    Case Else   'Seek時にエラーが発生
                                        Exit Try
                                End Select
                            Case 0      '承認情報マスタに存在しない場合
                                '----------------------------------------------------------
                                '*   承認ON項目だが承認情報無ければ変更不可 *
                                '----------------------------------------------------------
                                Select Case i
                                    Case 0
                                        MIT_APPROVAL_FL = False
                                    Case 1
                                        JYU_APPROVAL_FL = False
                                    Case 2
                                        URI_APPROVAL_FL = False
                                    Case 3
                                        HTU_APPROVAL_FL = False
                                    Case 4
                                        SIR_APPROVAL_FL = False
                                End Select
                            Case Else   'Seek時にエラーが発生
                                Exit Try
                        End Select
                    End If
                Next
            End If


            'スプレッドの全ての行にデータを入れる
            For i As Integer = 0 To sheet.Rows.Count - 1

                ' Spread rows are laid out in advance with the setting key in column 0; a row
                ' whose key is not in the fetched table keeps its existing cell contents and
                ' visibility.
                strUNYO_KEY = sheet.Cells(i, 0).Text

                'DataTableの中からkeyで検索する
                drUNYO = dtUnyoData.Rows.Find(strUNYO_KEY)
                If drUNYO Is Nothing Then
                    Continue For
                End If

                '************************************************
                '*   該当する運用設定キーのレコードが存在した場合、    *
                '*   内容をスプレッドにセット              *
                '************************************************
#Region "運用設定キーの内容をスプレッドにセット　開始"

                ' Column layout: 1 holds the display name, and 2 and 4 both receive the stored
                ' value, so a row counts as changed on save only when those two columns differ.
                ' Columns 5 to 7 hold the caption, the change-allowed flag and the show-in-list
                ' flag. Column 3 is the cell whose edit state is set below.
                sheet.Cells(i, 1).Text = Trim(drUNYO.Item("KEY_NM"))

                '運用内容元データ用
                sheet.Cells(i, 2).Text = Trim(drUNYO.Item("UNYO_VAL"))

                '運用内容元の値
                sheet.Cells(i, 4).Text = Trim(drUNYO.Item("UNYO_VAL"))

                'Captionを非表示行に保持する
                sheet.Cells(i, 5).Text = Trim(drUNYO.Item("CAPTION"))

                'Value変更可能フラグ（非表示行に保持する）
                sheet.Cells(i, 6).Text = Trim(drUNYO.Item("HENKO_OK"))

                '一覧への表示可能フラグ（非表示行に保持する）
                sheet.Cells(i, 7).Text = Trim(drUNYO.Item("HYOJI_OK"))

                ' Receives the sheet, key, trimmed stored value and row index so the shown value
                ' for this row can be set according to its key.
                Call SetUnyoValHyoji(spdMain.ActiveSheet, strUNYO_KEY, Trim(drUNYO.Item("UNYO_VAL")), i)

                '* 導入年月日を過ぎたら導入年月日は変更できなくする
                If strKAISI_YMD <> "" And strKAISI_YMD <= Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) And sheet.Cells(i, 6).Text <> "1" Then
                    Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.UnEditable_Skip)      '変更不可
                    sheet.Cells(i, 3).Locked = True
                Else
                    Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.Editable_NoSkip)    '入力可能
                End If

#End Region

                '*****************************************
                '*   承認伝票は承認オプションに依存        *
                '*   ＦＢ大口引き落とし入金選択はライセンスに依存  *
                '*****************************************
                Select Case Trim(drUNYO.Item("UNYO_KEY"))
                    ' For approval rows this block runs after the start-date rule and overrides
                    ' it. A row locked by the date rule becomes editable again when its flag is
                    ' True, and a row whose flag is False is locked even before the start date.
                    Case "MIT_APPROVAL_DENPYO"     '見積書承認選択
                        If intSyouninOption = 1 Then
                            sheet.Rows(i).Visible = True
                            If MIT_APPROVAL_FL = False Then
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.UnEditable_Skip)      '変更不可
                                sheet.Cells(i, 3).Locked = True
                            Else
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.Editable_NoSkip)    '入力可能
                            End If
                        Else
                            sheet.Rows(i).Visible = False
                        End If
                    Case "JYU_APPROVAL_DENPYO"     '受領書承認選択
                        If intSyouninOption = 1 Then
                            sheet.Rows(i).Visible = True
                            If JYU_APPROVAL_FL = False Then
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.UnEditable_Skip)      '変更不可
                                sheet.Cells(i, 3).Locked = True
                            Else
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.Editable_NoSkip)    '入力可能
                            End If
                        Else
                            sheet.Rows(i).Visible = False
                        End If
                    Case "URI_APPROVAL_DENPYO"     '売上書承認選択
                        If intSyouninOption = 1 Then
                            sheet.Rows(i).Visible = True
                            If URI_APPROVAL_FL = False Then
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.UnEditable_Skip)      '変更不可
                                sheet.Cells(i, 3).Locked = True
                            Else
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.Editable_NoSkip)    '入力可能
                            End If
                        Else
                            sheet.Rows(i).Visible = False
                        End If
                    Case "HTU_APPROVAL_DENPYO"     '発注書承認選択
                        If intSyouninOption = 1 Then
                            sheet.Rows(i).Visible = True
                            If HTU_APPROVAL_FL = False Then
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.UnEditable_Skip)      '変更不可
                                sheet.Cells(i, 3).Locked = True
                            Else
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.Editable_NoSkip)    '入力可能
                            End If
                        Else
                            sheet.Rows(i).Visible = False
                        End If
                    Case "SIR_APPROVAL_DENPYO"     '請求書承認選択
                        If intSyouninOption = 1 Then
                            sheet.Rows(i).Visible = True
                            If SIR_APPROVAL_FL = False Then
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.UnEditable_Skip)      '変更不可
                                sheet.Cells(i, 3).Locked = True
                            Else
                                Call SpdComm.SetCellState(spdMain.ActiveSheet, i, 3, SpdComm.genmCellState.Editable_NoSkip)    '入力可能
                            End If
                        Else
                            sheet.Rows(i).Visible = False
                        End If
                    Case "FB_NYUKIN_FORMAT"     'ＦＢ入金データﾌｫｰﾏｯﾄ
                        ' Each of the five FB payment rows is shown or hidden together according
                        ' to the FB flag read earlier, and is hidden when that key was missing.
                        sheet.Rows(i).Visible = chkFB_HIKI_NYUKIN_OPTION
                    Case "FB_NYUKIN_SEARCH_SEQSK"       'ＦＢ大口引き落とし　商品識別番号での照合
                        sheet.Rows(i).Visible = chkFB_HIKI_NYUKIN_OPTION
                    Case "FB_NYUKIN_TESURYO_AUTO"     'ＦＢ入金データ手数料自動発生
                        sheet.Rows(i).Visible = chkFB_HIKI_NYUKIN_OPTION
                    Case "FB_NYUKIN_TESURYO_MIN"       'ＦＢ入金データ手数料算出最小値
                        sheet.Rows(i).Visible = chkFB_HIKI_NYUKIN_OPTION
                    Case "FB_NYUKIN_TESURYO_MAX"       'ＦＢ入金データ手数料上限額
                        sheet.Rows(i).Visible = chkFB_HIKI_NYUKIN_OPTION
                End Select

                '一覧への表示可能フラグが1の場合には表示、それ以外は非表示
                If sheet.Cells(i, 7).Text <> "1" Then
                    sheet.Rows(i).Visible = False
                End If
            Next

            '*****************************************
            '*   行番号と行ヘッダの背景色を設定      *
            '*****************************************
            Dim no As Integer = 0

            ' Numbers only the visible rows, so hidden rows leave no gaps in the header. For
            ' example, with rows 0 to 2 where row 1 is hidden, row 0 shows 1 and row 2 shows 2;
            ' the header colour is set on every row.
            For i As Integer = 0 To sheet.Rows.Count - 1
                If sheet.Rows(i).Visible = True Then
                    no = no + 1
                    sheet.RowHeader.Cells(i, 0).Text = no
                End If
                sheet.RowHeader.Rows(i).BackColor = FK01.gcolorLabelBack
            Next

            ' Only clears the local reference; the spread keeps the sheet.
            sheet = Nothing

            spdMain.ActiveSheet.SetActiveCell(0, 0)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            ' After focus moves to the top-left cell, the editor is opened on the value column of
            ' the first row.
            Call ShowEditor(0, 3)

            '*****************************************
            '*   会計部門情報取得                *
            '*****************************************
            Call SetCtrlKaikeiBugyo(dtUnyoData, strKAISI_YMD)

            ' The combo's change handler is called directly with Nothing arguments so its
            ' dependent setup runs for the value loaded just before, and the combo is then made
            ' read-only.
            Call cboKAIKEI_SOFT_SelectedIndexChanged(Nothing, Nothing)
            DirectCast(cboKAIKEI_SOFT, GrapeCity.Win.Editors.EditBase).ReadOnly = True

            '*****************************************
            '*   運用設定情報取得                *
            '*****************************************
            Call SetCtrlOption(dtUnyoData, strKAISI_YMD)

            ' The normal mode is set only when every step above has succeeded; error exits skip
            ' it.
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim stch_err As New System.Diagnostics.StackTrace()
            Dim stfm_err As System.Diagnostics.StackFrame = stch_err.GetFrame(0)
            strMSG = ex.Message + ControlChars.CrLf _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.ReflectedType.ToString _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.Name
        Finally
            ' Runs on every path, including error exits, and ends the wait state that F5 left on,
            ' since SubF5Syori keeps the form disabled while its worker runs.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If Not MDL_C15_Main.m_unyoData Is Nothing Then
                ' The shared DataSet is disposed and cleared after each display, so it must be
                ' fetched again before the next display can read it.
                MDL_C15_Main.m_unyoData.Dispose()
                MDL_C15_Main.m_unyoData = Nothing
            End If

            If strMSG <> "" Then
                MessageBox.Show(strMSG, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles the F5 key: it closes the editor, disables the form, shows the progress animation,
    ''' validates, and hands the save to the update worker.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Dim strMSG As String = ""
        Dim blnAsync As Boolean = False

        Try
            Call HideEditor(True)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' A negative check result stops the save before any worker starts; the Finally then
            ' restores the form.
            If FncErrCheck() < 0 Then
                Exit Try
            End If

            '6-2.[F5]処理                              * 
            '  [F5]処理選択時に、画面編集中の情報をテーブル更新しプログレスバーに編集中内容を表示し、更新結果を表示する。
            blnAsync = True
            Call bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim stch_err As New System.Diagnostics.StackTrace()
            Dim stfm_err As System.Diagnostics.StackFrame = stch_err.GetFrame(0)
            strMSG = ex.Message + ControlChars.CrLf _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.ReflectedType.ToString _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Reached with blnAsync False only when validation failed or an exception occurred
            ' before the worker started, so the form is restored right away.
            If blnAsync = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles the F6 key: after a Yes answer it calls FncShowItiran, discarding unsaved edits; a
    ''' No answer leaves the screen as it is.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

        Dim strMSG As String = ""

        Try
            '6-3.[F6]処理（再読込、運用取得処理）選択時、画面表示情報を初期化し内容再表示をする。

            '再読込の確認
            If MessageBox.Show("表示内容を破棄して再読み込みを行います。よろしいですか？", "運用設定", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                Exit Try
            End If

            '一覧表示の処理を行う
            Call FncShowItiran()

        Catch ex As Exception
            Dim stch_err As New System.Diagnostics.StackTrace()
            Dim stfm_err As System.Diagnostics.StackFrame = stch_err.GetFrame(0)
            strMSG = ex.Message + ControlChars.CrLf _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.ReflectedType.ToString _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' F7 to F11 have no action on this screen; these empty overrides keep the base class behaviour
    ''' from running.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub

    Protected Overrides Sub SubF10Syori()
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub

    Private Sub bgWorkerKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Dim strMSG As String = ""

        Try
            e.Result = -255     '処理結果：エラー

            Dim intRtnCd As Integer = -255
            ' KousinUnyo reads the spread and text boxes, so Me.Invoke runs it on the UI thread
            ' while this worker thread waits for its result. The lambda captures strMSG, so a
            ' message set inside KousinUnyo is shown in the Finally below.
            intRtnCd = CInt(Me.Invoke(New Func(Of Integer)(Function() KousinUnyo(strMSG))))
            e.Result = intRtnCd

        Catch ex As Exception
            Dim stch_err As New System.Diagnostics.StackTrace()
            Dim stfm_err As System.Diagnostics.StackFrame = stch_err.GetFrame(0)
            strMSG = ex.Message + ControlChars.CrLf _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.ReflectedType.ToString _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Dim strMSG As String = ""

        Try
            ' KousinUnyo returns only 0 or -255, so -255 covers every failed save as well as an
            ' exception here before the result was set.
            If CInt(e.Result) = -255 Then
                FK01.FK01_FncToTopGamenEx(Me.Handle, strMSG)
            Else
                ' m_chkKaikeiSoft is set elsewhere in the class; the warning comes before the
                ' refetch because the flag is cleared after it.
                If m_chkKaikeiSoft Then
                    MessageBox.Show("会計ソフトを変更しました。メインメニューを一旦閉じて再起動してください", "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                '運用設定データの確認
                If MDL_C15_001.GetUnyoInfo(strMSG, False) < 0 Then
                    ' If the refetch fails, the grid is not redisplayed and the message from
                    ' GetUnyoInfo is shown.
                    Exit Try
                End If

                '会計ソフトの変更フラグ初期化
                m_chkKaikeiSoft = False
                ' The flag is reset before FncShowItiran is called, so a later save does not
                ' repeat the restart warning.
                Call FncShowItiran()

            End If

        Catch ex As Exception
            Dim stch_err As New System.Diagnostics.StackTrace()
            Dim stfm_err As System.Diagnostics.StackFrame = stch_err.GetFrame(0)
            strMSG = ex.Message + ControlChars.CrLf _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.ReflectedType.ToString _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    '''   [F5]処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KousinUnyo(ByRef PO_ErrMsg As String) As Integer
        ' Compares each row's two stored-value columns and collects the changed keys, values and
        ' names. It then adds the log-retention months if that box changed, and asks
        ' SetKousinList_kaisyaAll for the accounting lists. It creates log details of types 1, 2
        ' and 3 for each non-empty name list, and passes everything to KousinUnyoDB. It returns 0
        ' only when every step succeeds, otherwise -255, with PO_ErrMsg holding any message.
        Dim lstUNYO_KEY As New List(Of String)
        Dim lstUNYO_VAL As New List(Of String)
        Dim lstKAIKEI_SOFT As New List(Of String)
        Dim lstKAIKEI_BUGYO_VAL As New List(Of String)
        Dim rtnCd As Integer = -255   '戻り値

        Dim lstCaption_KEY As New List(Of String)
        Dim lstCaption_VAL As New List(Of String)
        Dim lstCaption_BUGYO_VAL As New List(Of String)

        Try
            PO_ErrMsg = ""
            Dim sheet As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet()
            '
            Dim i As Integer
            'スプレッドの全ての行を対象とする
            For i = 0 To sheet.RowCount - 1
                '値が元の値と異なっていたら、リストに追加する
                If sheet.Cells(i, 2).Text <> sheet.Cells(i, 4).Text Then
                    ' The key comes from column 0, the saved value from column 4 and the logged
                    ' name from column 1; rows whose two value columns match are left out
                    ' entirely.
                    lstUNYO_KEY.Add(Trim(sheet.Cells(i, 0).Text))
                    lstUNYO_VAL.Add(Trim(sheet.Cells(i, 4).Text))
                    lstCaption_KEY.Add(Trim(sheet.Cells(i, 1).Text))
                End If
            Next
            sheet = Nothing

            '運用設定ログ作成対象データ作成

            If lstCaption_KEY.Count <> 0 Then
                Call Opedetail(lstCaption_KEY, 1)
            End If

            'ログ保持月数のチェック
            If Trim(txtOpelogSaveMo.Text).Trim <> CStr(txtOpelogSaveMo.Tag).Trim Then
                ' The text box Tag holds the value it was loaded with, so a difference after
                ' trimming means the user changed it; the value added is the untrimmed text, and
                ' an operation log line records the new month count.
                lstUNYO_KEY.Add("LOGSAVE_MONTH")
                lstUNYO_VAL.Add(txtOpelogSaveMo.Text)
                FK01.FK01_WriteOpeLog("設定", _
                                     "設定後のログ保持期間: " & _
                                     txtOpelogSaveMo.Text & "ヶ月")
            End If
            '会計部門・会計ソフトの更新リスト作成
            If SetKousinList_kaisyaAll(lstKAIKEI_SOFT, lstKAIKEI_BUGYO_VAL, lstCaption_VAL, lstCaption_BUGYO_VAL, PO_ErrMsg) < 0 Then
                ' A failure here ends the save before the log details of types 2 and 3 and before
                ' any database update.
                Exit Try
            End If

            '運用設定ログ情報作成(B21更新対象の項目)
            If lstCaption_VAL.Count <> 0 Then
                Call Opedetail(lstCaption_VAL, 2)
            End If
            '運用設定ログ情報作成(部門設定の項目)
            If lstCaption_BUGYO_VAL.Count <> 0 Then
                Call Opedetail(lstCaption_BUGYO_VAL, 3)
            End If

            'DB更新
            If MDL_C15_001.KousinUnyoDB(lstUNYO_KEY, lstUNYO_VAL, lstKAIKEI_SOFT, lstKAIKEI_BUGYO_VAL, PO_ErrMsg) < 0 Then
                ' A negative result from the database update leaves rtnCd at -255, and the message
                ' it set in PO_ErrMsg is returned to the worker.
                Exit Try
            End If
            rtnCd = 0

        Catch ex As Exception
            Dim stch_err As New System.Diagnostics.StackTrace()
            Dim stfm_err As System.Diagnostics.StackFrame = stch_err.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.ReflectedType.ToString _
                        + ControlChars.CrLf _
                        + stfm_err.GetMethod.Name
        End Try
        ' Returns 0 after a completed update, or -255 after any early exit or exception.
        Return rtnCd
    End Function


End Class
