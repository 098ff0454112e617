' Handles the reload and sheet-selection function keys and validates the spdMaster grid before
' registration, for the office, department and staff sheets. SubF6Syori reloads whichever sheet
' m_curSht names. SubF8Syori asks TargetSelectionForm for a target sheet and switches to it by
' checking a radio button. FncErrCheckJigyou and FncErrCheckBuka scan the rows, return 0 only when
' every check passes and -255 otherwise, and move the editor to the offending cell. For each
' department row it checks, FncErrCheckBuka calls up to three per-system code checks, which share
' the m_targetHjo field with FindSameHjoIdx, so that field must be filled before FindIndex runs.
Option Strict On

Imports MiteRio.MDL_M29_Main
Imports FarPoint.Win.Spread.CellType
Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

    '************************************************************************************************
    '機能      :F6キー押下処理
    '
    '返り値    :なし
    '
    '機能説明  :画面を再読み込み 
    '
    '備考      :
    '************************************************************************************************
    Protected Overrides Sub SubF6Syori()
        ' RtnStr stays empty on success; the Catch fills it so that the Finally can show a single
        ' failure message after the form has been restored.
        Dim RtnStr As String = ""
        Try
            ' Closes the cell editor before the dialog appears; the No branch reopens it at
            ' m_curRow, m_curCol so the user returns to the same cell.
            HideEditor(True)

            '確認メッセージ
            If MessageBox.Show("入力内容を破棄し、再読み込みを行います。よろしいですか？", "担当者登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                ShowEditor(m_curRow, m_curCol)
                ' Exit Sub inside the Try still runs the Finally, so the form is re-enabled and
                ' the cursor is reset on this cancel path too.
                Exit Sub '処理中止
            End If

            lblSetumei.Text = ""

            ' The form stays disabled with a wait cursor for the whole reload; the Finally undoes
            ' both whether the reload succeeds or throws.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor 'カーソルを砂時計にする

            Ani_ProgressRev1.StartDsp() 'アニメーション開始

            'シートごとにデータを再読み込みする
            Select Case m_curSht

                ' Only the sheet currently shown is reloaded; a value of m_curSht outside these
                ' three cases reloads nothing and still ends normally.
                Case SheetKind.Division : FncShowItiranJigyou()
                Case SheetKind.Buka : FncShowItiranBuka()
                Case SheetKind.Tanto : FncShowItiranTanto()

            End Select


        Catch ex As Exception
            ' Frame 0 is this method itself, so the message names the class and method where the
            ' exception was caught, which may differ from the callee that threw it.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            RtnStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & Chr(13) & Chr(10) & sf.GetMethod().Name
        Finally

            Me.Enabled = True
            Me.Cursor = Cursors.Default 'カーソルを元に戻す

            Ani_ProgressRev1.EndDsp() 'アニメーション終了

            If RtnStr <> "" Then
                '失敗終了
                MessageBox.Show(RtnStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


            Else
                '成功終了
            End If
        End Try
    End Sub

    '************************************************************************************************
    '機能      :F7キー押下処理
    '
    '返り値    :なし
    '
    '備考      :
    '************************************************************************************************
    Protected Overrides Sub SubF7Syori()

    End Sub

    '************************************************************************************************
    '機能      :F8キー押下処理
    '
    '返り値    :なし
    '
    '機能説明  :画面に表示するデータを行単位で抽出
    '
    '備考      :
    '************************************************************************************************
    Protected Overrides Sub SubF8Syori()
        Dim RtnStr As String = ""
        Try
            HideEditor(True)

            '確認メッセージ
            If btnF5.Enabled = True Then
                ' The discard prompt appears only while btnF5 is enabled, which this method takes
                ' as the sign of unsaved input; it defaults to No (Button2), unlike the reload
                ' prompt.
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "担当者登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    ' Reopens the editor on the grid's active cell, not on m_curRow and m_curCol
                    ' as SubF6Syori does.
                    ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Exit Sub '処理中止
                End If
            End If


            ' The dialog starts from the current sheet through m_Taisyo and returns the chosen
            ' sheet in the same field.
            Dim frm As New TargetSelectionForm
            frm.Visible = False
            frm.m_Taisyo = m_curSht
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Nothing happens when the dialog is cancelled or when the same sheet is chosen
                ' again.
                If frm.m_Taisyo <> m_curSht Then
                    '対象外画面の場合は切替処理
                    Select Case frm.m_Taisyo
                        ' The switch is requested by checking a radio button rather than by
                        ' loading data here; 0 selects radTaisyo1, 1 selects radTaisyo2, and any
                        ' other value falls to radTaisyo3, the staff choice.
                        Case 0 '事業所
                            radTaisyo1.Checked = True
                        Case 1 '部課
                            radTaisyo2.Checked = True
                        Case Else '担当者
                            radTaisyo3.Checked = True
                    End Select
                End If
            End If

            ' Releases the modal dialog, because a form shown with ShowDialog is not disposed when
            ' it closes.
            frm.Dispose()
            frm = Nothing


        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            RtnStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & Chr(13) & Chr(10) & sf.GetMethod().Name
        Finally

            Me.Enabled = True
            Me.Cursor = Cursors.Default 'カーソルを元に戻す

            Ani_ProgressRev1.EndDsp() 'アニメーション終了

            If RtnStr <> "" Then
                '失敗終了
                MessageBox.Show(RtnStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Else
                '成功終了
            End If
        End Try
    End Sub

    '************************************************************************************************
    '機能      :F9キー押下処理
    '
    '返り値    :なし
    '
    '備考      :
    '************************************************************************************************
    Protected Overrides Sub SubF9Syori()

    End Sub

    '************************************************************************************************
    '機能      :F10キー押下処理
    '
    '返り値    :なし
    '
    '備考      :
    '************************************************************************************************
    Protected Overrides Sub SubF10Syori()

    End Sub

    '************************************************************************************************
    '機能      :F11キー押下処理
    '
    '返り値    :なし
    '
    '備考      :
    '************************************************************************************************
    Protected Overrides Sub SubF11Syori()

    End Sub

    '************************************************************************************************
    '機能      :事業所の入力データエラーチェック(登録確認用)
    '返り値    ：0=正常　0以外=エラー
    '
    '機能説明  ：一覧での事業所の入力データエラーチェック(登録確認用)
    '
    '備考      :
    '************************************************************************************************
    Private Function FncErrCheckJigyou() As Integer
        ' RtnStr is also handed to GetOneJigyou, and the Finally shows whatever text it holds when
        ' the method leaves.
        Dim RtnStr As String = ""

        Dim rtn As Integer
        ' PositionRow and PositionCol stay -1 unless a row check fails; both must be set for the
        ' Finally to move the editor to that cell.
        Dim PositionRow As Integer = -1
        Dim PositionCol As Integer = -1

        Dim typ As New CLS_M20_Jigyou.gtypJigyou
        Dim RowIdx As Integer
        Dim Err As Boolean
        Dim Wrn As Boolean

        ' delCt counts registered rows marked for deletion; after the loop it is used to refuse
        ' deleting every row.
        Dim delCt As Integer = 0

        ' codeList collects the codes of new rows in grid order, so a later new row that repeats
        ' one of them is caught before anything is written.
        Dim codeList As New List(Of String)
        ' rtnStatus becomes 0 only when the end of the Try is reached; every Exit Try and every
        ' exception leaves it at -255.
        Dim rtnStatus As Integer = -255 '処理結果

        Try
            With spdMaster.ActiveSheet

                ' The last grid row is never examined: with RowCount 5, only rows 0 to 3 are
                ' checked.
                For RowIdx = 0 To .RowCount - 2

                    Err = False '初期ｾｯﾄ
                    Wrn = False

                    ' An empty m_trkCol cell marks a row that is not yet registered. Such rows get
                    ' the code checks only when their delete box is unchecked; a new row with the
                    ' delete box checked gets no checks at all.
                    If CStr(.Cells(RowIdx, m_trkCol).Text) = "" Then


                        '削除チェックされていない新規追加行のみチェック
                        If CBool(.Cells(RowIdx, m_delCol).Value) = False Then
                            ' Every new row that passes the code checks also goes through the name
                            ' checks below.
                            Err = True

                            '事業所コード
                            If CStr(.Cells(RowIdx, m_cdCol).Text) = "" Then
                                RtnStr = "事業所ｺｰﾄﾞを入力して下さい。"
                                PositionRow = RowIdx
                                PositionCol = m_cdCol
                                Exit Try
                            End If


                            '同コードチェック （新規追加(変更はNO)）
                            rtn = m_clsJg.GetOneJigyou(CStr(.Cells(RowIdx, m_cdCol).Text), typ, RtnStr)

                            ' rtn below zero is a lookup failure, reported through RtnStr without
                            ' moving the editor. rtn 0 means the code already exists in stored
                            ' data. Any positive value lets the row continue.
                            If rtn < 0 Then
                                Exit Try
                            ElseIf rtn = 0 Then
                                RtnStr = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & "画面に同じｺｰﾄﾞの事業所が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & "一度、画面を閉じてから再度開いてください。"
                                PositionRow = RowIdx
                                PositionCol = m_cdCol
                                Exit Try
                            End If


                            ' Only the codes of new rows reach codeList, so a new row that repeats
                            ' a registered row's code is left to the lookup above. For new rows 1
                            ' and 4 both coded 10, row 1 passes and row 4 is flagged.
                            If codeList.IndexOf(CStr(.Cells(RowIdx, m_cdCol).Text)) <> -1 Then
                                RtnStr = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。"
                                PositionRow = RowIdx
                                PositionCol = m_cdCol
                                Exit Try
                            End If
                            codeList.Add(CStr(.Cells(RowIdx, m_cdCol).Text))

                        End If

                    Else
                        '削除チェック
                        If CBool(.Cells(RowIdx, m_delCol).Value) = True Then
                            ' Deleted registered rows skip every check, even when their names are
                            ' blank.
                            delCt += 1
                            '削除チェック時は特に変更もないためチェック処理はスキップする
                            Continue For
                        End If

                        '変更チェック
                        If CInt(.Cells(RowIdx, m_chgCol).Value) = 1 Then
                            ' Registered rows are name-checked only when m_chgCol holds 1;
                            ' unchanged rows are accepted as they are.
                            Err = True

                        End If
                    End If

                    ' The name and the short name are both required and are checked in that order,
                    ' so a row missing both reports the name first.
                    If Err = True Or Wrn = True Then
                        '事業所名
                        If CStr(.Cells(RowIdx, m_nmCol).Text) = "" Then
                            RtnStr = "事業所名を入力して下さい。"
                            PositionRow = RowIdx
                            PositionCol = m_nmCol
                            Exit Try
                        End If

                        '事業所略名
                        If CStr(.Cells(RowIdx, m_rmCol).Text) = "" Then
                            RtnStr = "事業所略名を入力して下さい。"
                            PositionRow = RowIdx
                            PositionCol = m_rmCol
                            Exit Try
                        End If
                    End If
                Next

                ' delCt reaches RowCount - 1 only when every checked row is registered and marked
                ' for deletion. For example, RowCount 4 with rows 0 to 2 all deleted gives 3 = 3.
                ' With only one row in the grid, 0 = 0 also triggers this message. The editor goes
                ' to the delete column of row 0.
                If delCt = .RowCount - 1 Then
                    RtnStr = "事業所は１つ以上登録されている必要があります。全て削除はできません" & vbCrLf & RtnStr
                    PositionRow = 0
                    PositionCol = m_delCol
                    Exit Try
                End If
            End With

            rtnStatus = 0 '異常なし
        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            RtnStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & Chr(13) & Chr(10) & sf.GetMethod().Name
        Finally

            ' When a cell is known, the form is re-enabled and the grid focused first, so the
            ' editor and message appear over a usable grid. RtnStr is then cleared so the general
            ' block below does not show the same text a second time.
            If PositionRow <> -1 And PositionCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                ShowEditor(PositionRow, PositionCol)

                If RtnStr <> "" Then
                    '失敗終了
                    MessageBox.Show(RtnStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    RtnStr = ""
                End If
            End If


            ' This block is reached with a message only when no cell was recorded, for example
            ' after an exception or a failed lookup.
            If RtnStr <> "" Then
                '失敗終了
                MessageBox.Show(RtnStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Else
                '成功終了
            End If
        End Try

        Return rtnStatus
    End Function

    '************************************************************************************************
    '機能      :部課の入力データエラーチェック(登録確認用)
    '返り値    ：0=正常　0以外=エラー
    '
    '機能説明  ：一覧での部課の入力データエラーチェック(登録確認用)
    '
    '備考      :
    '************************************************************************************************
    Private Function FncErrCheckBuka() As Integer
        Dim RtnStr As String = ""

        Dim rtn As Integer
        Dim PositionRow As Integer = -1
        Dim PositionCol As Integer = -1

        ' typ receives GetBuka's results and is cleared again before the external code checks of
        ' each name-checked row.
        Dim typ As New List(Of CLS_M28_Buka.gtypBuka)

        Dim RowIdx As Integer
        Dim Err As Boolean
        Dim Wrn As Boolean
        Dim delCt As Integer = 0
        Dim codeList As New List(Of String)
        ' hjoList pairs each checked row's external department code with its row index. It grows
        ' as the loop advances, so each row is compared only with itself and with earlier rows.
        Dim hjoList As New List(Of hjoCheck)
        Dim rtnStatus As Integer = -255 '処理結果

        Try
            With spdMaster.ActiveSheet

                For RowIdx = 0 To .RowCount - 2

                    Err = False '初期ｾｯﾄ
                    Wrn = False


                    If CStr(.Cells(RowIdx, m_trkCol).Text) = "" Then


                        '削除チェックされていない新規追加行のみチェック
                        If CBool(.Cells(RowIdx, m_delCol).Value) = False Then
                            Err = True

                            '部課コード
                            If CStr(.Cells(RowIdx, m_cdCol).Text) = "" Then
                                RtnStr = "部課ｺｰﾄﾞを入力して下さい。"
                                PositionRow = RowIdx
                                PositionCol = m_cdCol
                                Exit Try
                            End If

                            ' Resetting m_Joken and setting both Cd1 and Cd2 to the same code
                            ' limits GetBuka to that single code. The condition lives on m_clsBk,
                            ' so it must be set immediately before the call.
                            m_clsBk.m_Joken.Initialize()
                            m_clsBk.m_Joken.Cd1 = CStr(.Cells(RowIdx, m_cdCol).Text)
                            m_clsBk.m_Joken.Cd2 = CStr(.Cells(RowIdx, m_cdCol).Text)

                            '同コードチェック （新規追加(変更はNO)）
                            rtn = m_clsBk.GetBuka(typ, RtnStr)

                            ' Same result codes as the office lookup: below zero is a failure, and
                            ' 0 means the code is already registered.
                            If rtn < 0 Then
                                Exit Try
                            ElseIf rtn = 0 Then
                                RtnStr = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & "画面に同じｺｰﾄﾞの部課が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & "一度、画面を閉じてから再度開いてください。"
                                PositionRow = RowIdx
                                PositionCol = m_cdCol
                                Exit Try
                            End If


                            If codeList.IndexOf(CStr(.Cells(RowIdx, m_cdCol).Text)) <> -1 Then
                                RtnStr = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されてています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。"
                                PositionRow = RowIdx
                                PositionCol = m_cdCol
                                Exit Try
                            End If
                            codeList.Add(CStr(.Cells(RowIdx, m_cdCol).Text))

                            ' Each row adds one code to hjoList, taken from column 7, 8 or 9
                            ' according to the first enabled flag in the order m_canUseYayoi,
                            ' m_canUseBugyo_i, m_canUseDaijin. Blank codes are added too, but they
                            ' never match, because the checks run only for non-blank codes.
                            If m_canUseYayoi Or m_canUseBugyo_i Or m_canUseDaijin Then
                                Dim hjoItem As New hjoCheck
                                If m_canUseYayoi Then
                                    hjoItem.Code = CStr(.Cells(RowIdx, 7).Text)
                                ElseIf m_canUseBugyo_i Then
                                    hjoItem.Code = CStr(.Cells(RowIdx, 8).Text)
                                ElseIf m_canUseDaijin Then
                                    hjoItem.Code = CStr(.Cells(RowIdx, 9).Text)
                                End If
                                hjoItem.rowIdx = RowIdx
                                hjoList.Add(hjoItem)
                            End If

                        End If

                    Else
                        '削除チェック
                        If CBool(.Cells(RowIdx, m_delCol).Value) = True Then
                            delCt += 1
                            '削除チェック時は特に変更もないためチェック処理はスキップする
                            Continue For
                        End If

                        '変更チェック
                        If CInt(.Cells(RowIdx, m_chgCol).Value) = 1 Then
                            Err = True

                            ' Changed registered rows join hjoList in the same way, so a new row
                            ' and an edited row using the same external code are compared with
                            ' each other; unchanged and deleted rows never enter the list.
                            If m_canUseYayoi Or m_canUseBugyo_i Or m_canUseDaijin Then
                                Dim hjoItem As New hjoCheck
                                If m_canUseYayoi Then
                                    hjoItem.Code = CStr(.Cells(RowIdx, 7).Text)
                                ElseIf m_canUseBugyo_i Then
                                    hjoItem.Code = CStr(.Cells(RowIdx, 8).Text)
                                ElseIf m_canUseDaijin Then
                                    hjoItem.Code = CStr(.Cells(RowIdx, 9).Text)
                                End If
                                hjoItem.rowIdx = RowIdx
                                hjoList.Add(hjoItem)
                            End If
                        End If

                    End If

                    If Err = True Or Wrn = True Then

                        '部課名
                        If CStr(.Cells(RowIdx, m_nmCol).Text) = "" Then
                            RtnStr = "部課名を入力して下さい。"
                            PositionRow = RowIdx
                            PositionCol = m_nmCol
                            Exit Try
                        End If

                        '部課略名
                        If CStr(.Cells(RowIdx, m_rmCol).Text) = "" Then
                            RtnStr = "部課略名を入力して下さい。"
                            PositionRow = RowIdx
                            PositionCol = m_rmCol
                            Exit Try
                        End If


                        ' The external checks run only after both names pass. Each is guarded by
                        ' its own flag and by a non-blank trimmed cell, so one row can be checked
                        ' against several systems in turn.
                        typ.Clear()

                        '弥生会計
                        If m_canUseYayoi And Trim(CStr(.Cells(RowIdx, 7).Text)) <> "" Then
                            ' A negative result ends validation. The callee has already shown its
                            ' prompt or any message, and no cell is recorded here, so the Finally
                            ' adds nothing unless RtnStr holds text.
                            rtn = ErrCheckItiranYayoiBmn(RowIdx, hjoList)
                            If rtn < 0 Then
                                Exit Try
                            End If
                        End If
                        '奉行i
                        If m_canUseBugyo_i And Trim(CStr(.Cells(RowIdx, 8).Text)) <> "" Then
                            rtn = ErrCheckItiranBugyoBmn_i(RowIdx, hjoList)
                            If rtn < 0 Then
                                Exit Try
                            End If
                        End If
                        '大蔵大臣
                        If m_canUseDaijin And Trim(CStr(.Cells(RowIdx, 9).Text)) <> "" Then
                            rtn = ErrCheckItiranDaijinBmn(RowIdx, hjoList)
                            If rtn < 0 Then
                                Exit Try
                            End If
                        End If

                    End If

                Next

                ' The same all-deleted rule as the office check, applied to department rows.
                If delCt = .RowCount - 1 Then
                    RtnStr = "部課は１つ以上登録されている必要があります。全て削除はできません" & vbCrLf & RtnStr
                    PositionRow = 0
                    PositionCol = m_delCol
                    Exit Try
                End If

            End With

            rtnStatus = 0 '異常なし

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            RtnStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & Chr(13) & Chr(10) & sf.GetMethod().Name
        Finally

            If PositionRow <> -1 And PositionCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = spdMaster
                ShowEditor(PositionRow, PositionCol)

                If RtnStr <> "" Then
                    '失敗終了
                    MessageBox.Show(RtnStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    RtnStr = ""
                End If
            End If


            If RtnStr <> "" Then
                '失敗終了
                MessageBox.Show(RtnStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Else
                '成功終了
            End If
        End Try

        Return rtnStatus
    End Function

    '************************************************************************************************
    '機能      :弥生-部門行単位エラーチェック
    'PI_HjoList：一覧での部課コードリスト
    '戻り値    : 0=正常　0以外=エラー
    '機能説明  : 弥生-部門入力データエラーチェック(登録確認用)
    '************************************************************************************************
    Private Function ErrCheckItiranYayoiBmn(PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer

        Dim RtnStr As String = ""
        Dim rtn As Integer
        Dim useBukaNm As String = ""

        Dim idx As Integer
        Dim rtnStatus As Integer = -255 '処理結果

        Try
            With spdMaster.ActiveSheet
                '処理対象部門
                m_targetHjo = Nothing
                ' m_targetHjo is reset and then filled with this row's column-7 code and index,
                ' because FindSameHjoIdx reads it as the search key.
                m_targetHjo.Code = CStr(.Cells(PI_RowIdx, 7).Text)
                m_targetHjo.rowIdx = PI_RowIdx


                '事業に登録されている所属選択コード 対応弥生部門コード
                rtn = m_clsBk.FncCheckYayoiBmn(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.Code, useBukaNm, RtnStr)

                ' -100 means another department already uses the code in stored data, and that
                ' department's name comes back in useBukaNm. Other negative values are failures
                ' reported through RtnStr.
                If rtn = -100 Then
                    '他の部課で既に使用されている場合
                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 7)
                    ' The form is enabled and the editor placed on column 7 so the user sees the
                    ' cell being asked about; the prompt defaults to No.
                    If MessageBox.Show("弥生会計の部門「" & m_targetHjo.Code & "」は他の部課「" & useBukaNm & "」で既に使用されていますがよろしいですか？", "担当者登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        '終了
                        Exit Try
                    End If
                    '対象レコードスキップのため書き込みも全キャンセル
                    HideEditor(True)
                    ' Answering Yes accepts the shared code: the editor is closed, the form is
                    ' disabled again, and the method goes on to return 0 so the caller continues
                    ' with the next check.
                    Me.Enabled = False

                ElseIf rtn < 0 Then
                    Exit Try
                Else
                    '同じ弥生の部門を使用する部課がないか
                    '重複チェック
                    idx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)

                    ' The in-grid duplicate search runs only when the stored-data check passes.
                    ' For rows 2 and 5 both holding code 300 in column 7, the search from row 5
                    ' finds row 2's entry, while the search from row 2 finds nothing because row 5
                    ' has not been added yet.
                    If idx <> -1 Then
                        ' The other department is named by columns 4 and 6 of the matching row,
                        ' joined by a space.
                        useBukaNm = CStr(.Cells(PI_HjoList.Item(idx).rowIdx, 4).Text) & " " & CStr(.Cells(PI_HjoList.Item(idx).rowIdx, 6).Text)

                        '終了
                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 7)
                        If MessageBox.Show("弥生会計の部門「" & m_targetHjo.Code & "」は他の部課「" & useBukaNm & "」で既に使用されていますがよろしいですか？", "担当者登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                            '終了
                            Exit Try
                        End If
                        '対象レコードスキップのため書き込みも全キャンセル
                        HideEditor(True)
                        Me.Enabled = False

                    End If

                End If
            End With

            ' Returns 0 both when no conflict exists and when the user accepted one; it returns
            ' -255 when the user declined, a lookup failed or an exception occurred.
            rtnStatus = 0 '異常なし

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            RtnStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & Chr(13) & Chr(10) & sf.GetMethod().Name
        Finally
            ' A declined prompt ends with -255 and no further message unless RtnStr already holds
            ' text.
            If RtnStr <> "" Then
                '失敗終了
                MessageBox.Show(RtnStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtnStatus

    End Function

    '対象部門と同部門対象部課チェック
    Private Function FindSameHjoIdx(item As hjoCheck) As Boolean
        ' Matches an entry with the same code on a different row; excluding the target's own row
        ' index stops a row from matching the entry that hjoList already holds for itself.
        Return item.rowIdx <> m_targetHjo.rowIdx And item.Code = m_targetHjo.Code
    End Function
    '************************************************************************************************
    '機能      :奉行ｉ-部門行単位エラーチェック
    'PI_HjoList：一覧での部課コードリスト
    '戻り値    : 0=正常　0以外=エラー
    '機能説明  : 奉行i-部門入力データエラーチェック(登録確認用)
    '************************************************************************************************
    Private Function ErrCheckItiranBugyoBmn_i(PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer

        Dim RtnStr As String = ""
        Dim rtn As Integer
        Dim useBukaNm As String = ""

        Dim idx As Integer
        Dim rtnStatus As Integer = -255 '処理結果

        Try
            With spdMaster.ActiveSheet
                '処理対象部門
                m_targetHjo = Nothing
                ' Same flow as ErrCheckItiranYayoiBmn, except that the code comes from column 8
                ' and is checked with FncCheckBugyoBmn.
                m_targetHjo.Code = CStr(.Cells(PI_RowIdx, 8).Text)
                m_targetHjo.rowIdx = PI_RowIdx


                '事業に登録されている所属選択コード 対応奉行i部門コード
                rtn = m_clsBk.FncCheckBugyoBmn(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.Code, useBukaNm, RtnStr)

                If rtn = -100 Then
                    '他の部課で既に使用されている場合
                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ' Both prompts in this method place the editor on column 8, the cell whose
                    ' code is in question.
                    ShowEditor(PI_RowIdx, 8)
                    If MessageBox.Show("奉行の部門「" & m_targetHjo.Code & "」は他の部課「" & useBukaNm & "」で既に使用されていますがよろしいですか？", "担当者登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        '終了
                        Exit Try
                    End If
                    '対象レコードスキップのため書き込みも全キャンセル
                    HideEditor(True)
                    Me.Enabled = False

                ElseIf rtn < 0 Then
                    Exit Try
                Else
                    '同じ奉行の部門を使用する部課がないか
                    '重複チェック
                    idx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)

                    If idx <> -1 Then
                        useBukaNm = CStr(.Cells(PI_HjoList.Item(idx).rowIdx, 4).Text) & " " & CStr(.Cells(PI_HjoList.Item(idx).rowIdx, 6).Text)

                        '終了
                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 8)
                        If MessageBox.Show("奉行の部門「" & m_targetHjo.Code & "」は他の部課「" & useBukaNm & "」で既に使用されていますがよろしいですか？", "担当者登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                            '終了
                            Exit Try
                        End If
                        '対象レコードスキップのため書き込みも全キャンセル
                        HideEditor(True)
                        Me.Enabled = False

                    End If

                End If
            End With

            rtnStatus = 0 '異常なし

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            RtnStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & Chr(13) & Chr(10) & sf.GetMethod().Name
        Finally
            If RtnStr <> "" Then
                '失敗終了
                MessageBox.Show(RtnStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtnStatus

    End Function

    '************************************************************************************************
    '機能      :大蔵大臣-部門行単位エラーチェック
    'PI_HjoList：一覧での部課コードリスト
    '戻り値    : 0=正常　0以外=エラー
    '機能説明  : 大蔵大臣-部門入力データエラーチェック(登録確認用)
    '************************************************************************************************
    Private Function ErrCheckItiranDaijinBmn(PI_RowIdx As Integer, ByRef PI_HjoList As List(Of hjoCheck)) As Integer

        Dim RtnStr As String = ""
        Dim rtn As Integer
        Dim useBukaNm As String = ""

        Dim idx As Integer
        Dim rtnStatus As Integer = -255 '処理結果

        Try
            With spdMaster.ActiveSheet
                '処理対象部門
                m_targetHjo = Nothing
                ' Same flow again, using column 9 and FncCheckDaijinBmn; both prompts place the
                ' editor on column 9.
                m_targetHjo.Code = CStr(.Cells(PI_RowIdx, 9).Text)
                m_targetHjo.rowIdx = PI_RowIdx


                '事業に登録されている所属選択コード 対応大蔵大臣部門コード
                rtn = m_clsBk.FncCheckDaijinBmn(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.Code, useBukaNm, RtnStr)

                If rtn = -100 Then
                    '他の部課で既に使用されている場合
                    Me.Enabled = True
                    Me.ActiveControl = spdMaster
                    ShowEditor(PI_RowIdx, 9)
                    If MessageBox.Show("大蔵大臣の部門「" & m_targetHjo.Code & "」は他の部課「" & useBukaNm & "」で既に使用されていますがよろしいですか？", "担当者登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        '終了
                        Exit Try
                    End If
                    '対象レコードスキップのため書き込みも全キャンセル
                    HideEditor(True)
                    Me.Enabled = False

                ElseIf rtn < 0 Then
                    Exit Try
                Else
                    '同じ大蔵大臣の部門を使用する部課がないか
                    '重複チェック
                    idx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)

                    If idx <> -1 Then
                        useBukaNm = CStr(.Cells(PI_HjoList.Item(idx).rowIdx, 4).Text) & " " & CStr(.Cells(PI_HjoList.Item(idx).rowIdx, 6).Text)

                        '終了
                        Me.Enabled = True
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 9)
                        If MessageBox.Show("大蔵大臣の部門「" & m_targetHjo.Code & "」は他の部課「" & useBukaNm & "」で既に使用されていますがよろしいですか？", "担当者登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                            '終了
                            Exit Try
                        End If
                        '対象レコードスキップのため書き込みも全キャンセル
                        HideEditor(True)
                        Me.Enabled = False

                    End If

                End If
            End With

            rtnStatus = 0 '異常なし

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            RtnStr = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & Chr(13) & Chr(10) & sf.GetMethod().Name
        Finally
            If RtnStr <> "" Then
                '失敗終了
                MessageBox.Show(RtnStr, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtnStatus

    End Function

End Class
