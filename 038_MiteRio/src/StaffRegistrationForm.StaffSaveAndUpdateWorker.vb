' Saves the staff grid's edits to the database and handles the form's grid navigation, progress
' animation and approval drop-downs. A background worker picks the save routine for the current
' sheet kind. For the staff sheet, KousinTanto turns each grid row into an add, update or delete
' record, and TantoWriteList applies the records inside one transaction that is rolled back on the
' first failure. Both methods report failure through the code -255 and a message string. The
' worker's completion handler then either switches to an error mode or calls the list display for
' the sheet, and restores the form in both cases. The approval settings read at save time sit in
' columns 29 to 78, which are the same columns the drop-down handler clears.
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

#Region "【変数定義】"
#End Region

    ''' <summary>
    ''' Builds one record per changed staff row and passes the whole list to TantoWriteList. Returns
    ''' 0 on success and -255 otherwise, and shows any error text in a message box from the Finally
    ''' block, so a failed write and an exception are both reported once here.
    ''' </summary>
    Private Function KousinTanto() As Integer
        Dim strErrMsg As String = ""
        Dim lstTanto As New List(Of CLS_M29_Tanto.gtypTanto)
        Dim typTanto As New CLS_M29_Tanto.gtypTanto
        Dim Row As Integer
        ' The result stays -255 unless every step succeeds; Exit Try jumps straight to Finally
        ' with that value.
        KousinTanto = -255

        Try

            Dim Sht As SheetView = spdMaster.ActiveSheet
            ' RowCount - 2 stops one short of the last index, so the sheet's final row is never
            ' read; with 10 rows, rows 0 to 8 are checked.
            For Row = 0 To Sht.RowCount - 2

                ' The record variable is reset for each row so that the previous row's instruction
                ' and fields do not carry into this one.
                typTanto.Initialize()

                '更新四仕訳
                If Sht.Cells(Row, m_trkCol).Text = "" Then
                    ' A row with an empty m_trkCol cell counts as new and becomes an add unless
                    ' its delete box is ticked, in which case it gets no instruction.
                    If Not CBool(Sht.Cells(Row, m_delCol).Value) Then
                        typTanto.KousinSiji = MstDef.defKousin.Add   '追加
                    End If
                Else
                    ' For an existing row, delete takes priority over the change flag, so a row
                    ' that was both edited and ticked for deletion is deleted; an existing row
                    ' with neither gets no instruction.
                    If CBool(Sht.Cells(Row, m_delCol).Value) Then
                        typTanto.KousinSiji = MstDef.defKousin.Del   '削除
                    ElseIf CInt(Sht.Cells(Row, m_chgCol).Value) = 1 Then
                        typTanto.KousinSiji = MstDef.defKousin.Upd   '更新
                    End If
                End If

                ' Only rows whose instruction differs from None go into the list; a delete fills
                ' in just the code, which is the only field FncDelete is given.
                If typTanto.KousinSiji <> MstDef.defKousin.None Then
                    '旧コード
                    typTanto.CD = Sht.Cells(Row, 4).Text

                    ' Adds and updates carry the full row, read by fixed column index, so moving a
                    ' grid column means changing these numbers and the matching ones in
                    ' cboItiranCombo_DropDownClosed.
                    If (typTanto.KousinSiji = MstDef.defKousin.Add) Or (typTanto.KousinSiji = MstDef.defKousin.Upd) Then
                        '新コード
                        typTanto.NM = Sht.Cells(Row, 5).Text                    '担当者
                        typTanto.RM = Sht.Cells(Row, 6).Text                    'ログインID
                        typTanto.ALPHA_NM = Sht.Cells(Row, 7).Text              'ログインＩＤ（アルファベット）
                        typTanto.GAZO_FILE_NM = Sht.Cells(Row, 8).Text          '画像ファイル名
                        typTanto.BUKA_CD = Sht.Cells(Row, 2).Text               '部課コード

                        ' The password comes from the cell's Value, trimmed, rather than from its
                        ' Text; an unset cell (Nothing) becomes an empty string instead of
                        ' throwing on ToString.
                        If Sht.Cells(Row, 9).Value Is Nothing Then              'パスワード
                            typTanto.PASS = ""
                        Else
                            typTanto.PASS = Sht.Cells(Row, 9).Value.ToString.Trim
                        End If

                        typTanto.MAIL = Sht.Cells(Row, 20).Text                 'メールアドレス
                        typTanto.MAIL_ACCOUNT = Sht.Cells(Row, 21).Text         'メールアカウント
                        ' Same Nothing guard as the login password above.
                        If Sht.Cells(Row, 22).Value Is Nothing Then             'メールパスワード
                            typTanto.MAIL_PASS = ""
                        Else
                            typTanto.MAIL_PASS = Sht.Cells(Row, 22).Value.ToString.Trim
                        End If

                        ' Five blocks of ten columns follow, one per category, starting at 29, 39,
                        ' 49, 59 and 69 with the same layout in each. CInt and CDec turn an empty
                        ' (Nothing) cell into 0, but text that is not a number throws into the
                        ' Catch, and then nothing is written because the list is only sent after
                        ' the loop.
                        typTanto.MIT_NOT_APPROVAL_FL = CInt(Sht.Cells(Row, 29).Value)           '見積デフォルト承認ステータス：未承認FL
                        typTanto.MIT_NOT_APPROVAL_KIN = CDec(Sht.Cells(Row, 30).Value)          '見積デフォルト承認ステータス：未承認金額
                        typTanto.MIT_FIRST_APPROVAL_FL = CInt(Sht.Cells(Row, 31).Value)         '見積デフォルト承認ステータス：一次承認FL
                        typTanto.MIT_FIRST_APPROVAL_KIN = CDec(Sht.Cells(Row, 32).Value)        '見積デフォルト承認ステータス：一次承認金額
                        typTanto.MIT_FIRST_APPROVER_MAIN = Sht.Cells(Row, 33).Text              '見積デフォルト承認ステータス：一次他者１のCD
                        typTanto.MIT_FIRST_APPROVER_SUB = Sht.Cells(Row, 34).Text               '見積デフォルト承認ステータス：一次他者２のCD
                        typTanto.MIT_END_APPROVAL_FL = CInt(Sht.Cells(Row, 35).Value)           '見積デフォルト承認ステータス：最終承認FL
                        typTanto.MIT_END_APPROVAL_KIN = CDec(Sht.Cells(Row, 36).Value)          '見積デフォルト承認ステータス：最終承認金額
                        typTanto.MIT_END_APPROVER_MAIN = Sht.Cells(Row, 37).Text                '見積デフォルト承認ステータス：最終他者１のCD
                        typTanto.MIT_END_APPROVER_SUB = Sht.Cells(Row, 38).Text                 '見積デフォルト承認ステータス：最終他者２のCD

                        typTanto.JYU_NOT_APPROVAL_FL = CInt(Sht.Cells(Row, 39).Value)           '受注デフォルト承認ステータス：未承認FL
                        typTanto.JYU_NOT_APPROVAL_KIN = CDec(Sht.Cells(Row, 40).Value)          '受注デフォルト承認ステータス：未承認金額
                        typTanto.JYU_FIRST_APPROVAL_FL = CInt(Sht.Cells(Row, 41).Value)         '受注デフォルト承認ステータス：一次承認FL
                        typTanto.JYU_FIRST_APPROVAL_KIN = CDec(Sht.Cells(Row, 42).Value)        '受注デフォルト承認ステータス：一次承認金額
                        typTanto.JYU_FIRST_APPROVER_MAIN = Sht.Cells(Row, 43).Text              '受注デフォルト承認ステータス：一次他者１のCD
                        typTanto.JYU_FIRST_APPROVER_SUB = Sht.Cells(Row, 44).Text               '受注デフォルト承認ステータス：一次他者２のCD
                        typTanto.JYU_END_APPROVAL_FL = CInt(Sht.Cells(Row, 45).Value)           '受注デフォルト承認ステータス：最終承認FL
                        typTanto.JYU_END_APPROVAL_KIN = CDec(Sht.Cells(Row, 46).Value)          '受注デフォルト承認ステータス：最終承認金額
                        typTanto.JYU_END_APPROVER_MAIN = Sht.Cells(Row, 47).Text                '受注デフォルト承認ステータス：最終他者１のCD
                        typTanto.JYU_END_APPROVER_SUB = Sht.Cells(Row, 48).Text                 '受注デフォルト承認ステータス：最終他者２のCD

                        typTanto.URI_NOT_APPROVAL_FL = CInt(Sht.Cells(Row, 49).Value)           '売上デフォルト承認ステータス：未承認FL
                        typTanto.URI_NOT_APPROVAL_KIN = CDec(Sht.Cells(Row, 50).Value)          '売上デフォルト承認ステータス：未承認金額
                        typTanto.URI_FIRST_APPROVAL_FL = CInt(Sht.Cells(Row, 51).Value)         '売上デフォルト承認ステータス：一次承認FL
                        typTanto.URI_FIRST_APPROVAL_KIN = CDec(Sht.Cells(Row, 52).Value)        '売上デフォルト承認ステータス：一次承認金額
                        typTanto.URI_FIRST_APPROVER_MAIN = Sht.Cells(Row, 53).Text              '売上デフォルト承認ステータス：一次他者１のCD
                        typTanto.URI_FIRST_APPROVER_SUB = Sht.Cells(Row, 54).Text               '売上デフォルト承認ステータス：一次他者２のCD
                        typTanto.URI_END_APPROVAL_FL = CInt(Sht.Cells(Row, 55).Value)           '売上デフォルト承認ステータス：最終承認FL
                        typTanto.URI_END_APPROVAL_KIN = CDec(Sht.Cells(Row, 56).Value)          '売上デフォルト承認ステータス：最終承認金額
                        typTanto.URI_END_APPROVER_MAIN = Sht.Cells(Row, 57).Text                '売上デフォルト承認ステータス：最終他者１のCD
                        typTanto.URI_END_APPROVER_SUB = Sht.Cells(Row, 58).Text                 '売上デフォルト承認ステータス：最終他者２のCD

                        typTanto.HTU_NOT_APPROVAL_FL = CInt(Sht.Cells(Row, 59).Value)           '発注デフォルト承認ステータス：未承認FL
                        typTanto.HTU_NOT_APPROVAL_KIN = CDec(Sht.Cells(Row, 60).Value)          '発注デフォルト承認ステータス：未承認金額
                        typTanto.HTU_FIRST_APPROVAL_FL = CInt(Sht.Cells(Row, 61).Value)         '発注デフォルト承認ステータス：一次承認FL
                        typTanto.HTU_FIRST_APPROVAL_KIN = CDec(Sht.Cells(Row, 62).Value)        '発注デフォルト承認ステータス：一次承認金額
                        typTanto.HTU_FIRST_APPROVER_MAIN = Sht.Cells(Row, 63).Text              '発注デフォルト承認ステータス：一次他者１のCD
                        typTanto.HTU_FIRST_APPROVER_SUB = Sht.Cells(Row, 64).Text               '発注デフォルト承認ステータス：一次他者２のCD
                        typTanto.HTU_END_APPROVAL_FL = CInt(Sht.Cells(Row, 65).Value)           '発注デフォルト承認ステータス：最終承認FL
                        typTanto.HTU_END_APPROVAL_KIN = CDec(Sht.Cells(Row, 66).Value)          '発注デフォルト承認ステータス：最終承認金額
                        typTanto.HTU_END_APPROVER_MAIN = Sht.Cells(Row, 67).Text                '発注デフォルト承認ステータス：最終他者１のCD
                        typTanto.HTU_END_APPROVER_SUB = Sht.Cells(Row, 68).Text                 '発注デフォルト承認ステータス：最終他者２のCD

                        typTanto.SIR_NOT_APPROVAL_FL = CInt(Sht.Cells(Row, 69).Value)           '仕入デフォルト承認ステータス：未承認FL
                        typTanto.SIR_NOT_APPROVAL_KIN = CDec(Sht.Cells(Row, 70).Value)          '仕入デフォルト承認ステータス：未承認金額
                        typTanto.SIR_FIRST_APPROVAL_FL = CInt(Sht.Cells(Row, 71).Value)         '仕入デフォルト承認ステータス：一次承認FL
                        typTanto.SIR_FIRST_APPROVAL_KIN = CDec(Sht.Cells(Row, 72).Value)        '仕入デフォルト承認ステータス：一次承認金額
                        typTanto.SIR_FIRST_APPROVER_MAIN = Sht.Cells(Row, 73).Text              '仕入デフォルト承認ステータス：一次他者１のCD
                        typTanto.SIR_FIRST_APPROVER_SUB = Sht.Cells(Row, 74).Text               '仕入デフォルト承認ステータス：一次他者２のCD
                        typTanto.SIR_END_APPROVAL_FL = CInt(Sht.Cells(Row, 75).Value)           '仕入デフォルト承認ステータス：最終承認FL
                        typTanto.SIR_END_APPROVAL_KIN = CDec(Sht.Cells(Row, 76).Value)          '仕入デフォルト承認ステータス：最終承認金額
                        typTanto.SIR_END_APPROVER_MAIN = Sht.Cells(Row, 77).Text                '仕入デフォルト承認ステータス：最終他者１のCD
                        typTanto.SIR_END_APPROVER_SUB = Sht.Cells(Row, 78).Text                 '仕入デフォルト承認ステータス：最終他者２のCD

                        typTanto.SIYO_KBN = CInt(Sht.Cells(Row, 23).Value)      '使用区分

                        ' Both dates are sent empty, and gstrInpMan is recorded as the input user.
                        typTanto.TRK_YMD = ""
                        typTanto.MNT_YMD = ""
                        typTanto.INPMAN = gstrInpMan
                        ' Only updates take the counter from column 28; adds keep whatever
                        ' Initialize left in it.
                        If typTanto.KousinSiji = MstDef.defKousin.Upd Then
                            typTanto.CNTER = CInt(Sht.Cells(Row, 28).Value)            'カウンタ
                        End If
                    End If
                    ' Records are appended in grid row order, which is also the order
                    ' TantoWriteList applies them in.
                    lstTanto.Add(typTanto)
                End If
            Next Row

            'データベースアクセス
            If TantoWriteList(lstTanto, strErrMsg) < 0 Then Exit Try

            ' Reached only when TantoWriteList did not return a negative value; an empty list also
            ' counts as success, so saving with no changes returns 0.
            KousinTanto = 0

        Catch ex As Exception
            ' GetFrame(0) of a trace created here is this method's own frame, so the message names
            ' this class and KousinTanto after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Applies the records in list order inside one transaction on the connection held by
    ''' MDL_M29_Main.m_clsTn. Each record is logged and then deleted, inserted or updated, and the
    ''' first call that returns non-zero stops the loop. Returns 0 on success or for an empty list
    ''' and -255 otherwise, with the reason left in PO_ErrMsg.
    ''' </summary>
    Private Function TantoWriteList(ByRef PI_WriteData As List(Of CLS_M29_Tanto.gtypTanto), ByRef PO_ErrMsg As String) As Integer
        Dim bolTran As Boolean
        Dim i As Integer
        Dim typTanto As CLS_M29_Tanto.gtypTanto

        TantoWriteList = -255

        Try
            PO_ErrMsg = ""

            ' Nothing and an empty list both return 0 before any transaction is opened, so Finally
            ' sees 0 and no commit or rollback happens.
            If PI_WriteData Is Nothing Then Return 0
            If PI_WriteData.Count = 0 Then Return 0

            'トランザクション開始
            If MDL_M29_Main.m_clsTn.m_Com01.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            Else
                ' bolTran records that a transaction is open; Finally reads it to decide whether a
                ' rollback is owed.
                bolTran = True
            End If

            For i = 0 To PI_WriteData.Count - 1
                '1レコード処理
                typTanto = PI_WriteData(i)
                ' A record whose instruction is none of these three passes through the Select
                ' untouched.
                Select Case typTanto.KousinSiji
                    Case MstDef.defKousin.Del  '削除
                        'オペレーションログ
                        FK01_WriteOpeLog("登録", "削除, 担当者：" & typTanto.CD & " " & typTanto.NM)
                        ' The operation log line is written before the database call. Exit Try
                        ' leaves the result at -255, which triggers the rollback in Finally.
                        If MDL_M29_Main.m_clsTn.FncDelete(typTanto.CD, False, PO_ErrMsg) <> 0 Then Exit Try
                    Case MstDef.defKousin.Add  '追加
                        'オペレーションログ
                        FK01_WriteOpeLog("登録", "追加, 担当者：" & typTanto.CD & " " & typTanto.NM)
                        If MDL_M29_Main.m_clsTn.FncInsert(typTanto, False, PO_ErrMsg) <> 0 Then Exit Try
                    Case MstDef.defKousin.Upd  '更新
                        'オペレーションログ
                        FK01_WriteOpeLog("登録", "更新, 担当者：" & typTanto.CD & " " & typTanto.NM)
                        If MDL_M29_Main.m_clsTn.FncUpdate(typTanto, False, PO_ErrMsg) <> 0 Then Exit Try
                End Select
            Next i

            'トランザクション終了
            MDL_M29_Main.m_clsTn.m_Com01.Commit()
            ' Clearing the flag after Commit keeps Finally from rolling back a committed
            ' transaction. If Commit itself throws, the flag is still set and the result is still
            ' -255, so a rollback is attempted.
            bolTran = False

            TantoWriteList = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            ' Rollback runs only when the method did not reach 0 and a transaction is open, which
            ' covers both Exit Try and exceptions. For example, with the records Del, Add, Upd
            ' where the Add fails, the delete is undone, the update never runs and -255 is
            ' returned.
            If TantoWriteList <> 0 And bolTran = True Then
                MDL_M29_Main.m_clsTn.m_Com01.RollBack()
                bolTran = False
            End If

        End Try

    End Function

    ''' <summary>
    ''' Works out which cell the input should move to after (PI_Row, PI_Col), using column bounds
    ''' set per sheet kind. minCol is the first column for rows whose m_trkCol cell is empty,
    ''' minColF is the first column for all other rows, and maxCol is the last column before moving
    ''' down a row. An unknown sheet kind leaves all three at 0.
    ''' </summary>
    Private Sub SubSeachNextCell(PI_Row As Integer, PI_Col As Integer, ByRef PO_nextRow As Integer, ByRef PO_nextCol As Integer)
        Dim minCol As Integer
        Dim minColF As Integer
        Dim maxCol As Integer
        Dim sht As SheetView = spdMaster.ActiveSheet()

        Select Case m_curSht
            Case SheetKind.Division
                minCol = 2
                minColF = 3
                maxCol = 4
            Case SheetKind.Buka
                minCol = 3
                minColF = 3
                ' On the Buka sheet a row ends at the first visible column among 7, 8 and 9, or at
                ' 6 when none of them is visible.
                If sht.Columns(7).Visible = True Then
                    maxCol = 7
                ElseIf sht.Columns(8).Visible = True Then
                    maxCol = 8
                ElseIf sht.Columns(9).Visible = True Then
                    maxCol = 9
                Else
                    maxCol = 6
                End If
            Case SheetKind.Tanto
                minCol = 3
                minColF = 3
                maxCol = 24
            Case Else
        End Select

        PO_nextRow = PI_Row
        PO_nextCol = PI_Col

        ' A column left of the range jumps to its start. A column inside the range moves right
        ' past hidden columns; that scan can go beyond maxCol and stops at the sheet's last column
        ' even if that column is hidden. On the Division sheet, column 2 goes to 3, or to 4 if 3
        ' is hidden.
        If PO_nextCol < minCol Then
            PO_nextCol = minCol
        ElseIf PO_nextCol >= minCol And PO_nextCol < maxCol Then
            PO_nextCol = PO_nextCol + 1
            Do While sht.Columns(PO_nextCol).Visible = False
                If PO_nextCol >= sht.Columns.Count - 1 Then
                    Exit Do
                Else
                    PO_nextCol = PO_nextCol + 1
                End If
            Loop
        ElseIf PO_nextRow = sht.Rows.Count - 1 Then
            PO_nextRow = 0
            If sht.Cells(PO_nextRow, m_trkCol).Text = "" Then
                PO_nextCol = minCol
            Else
                PO_nextCol = minColF
            End If
        Else
            If sht.Cells(PO_nextRow + 1, m_trkCol).Text = "" Then
                PO_nextRow = PO_nextRow + 1
                PO_nextCol = minCol
            Else
                PO_nextRow = PO_nextRow + 1
                PO_nextCol = minColF
            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes the bar bounce by flipping the sign of the step whenever the value sits at either end.
    ''' With a range of 0 to 100 and a step of 10, it climbs to 100, falls back to 0 and climbs
    ''' again; Invalidate requests a repaint after each step.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'ProgressBarを動かすためのタイマー

        If progBar.Value = progBar.Maximum Or progBar.Value = progBar.Minimum Then
            progBar.Step = -progBar.Step
        End If
        progBar.PerformStep()
        progBar.Invalidate()

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and calls the save routine for the current sheet kind; its integer
    ''' result reaches RunWorkerCompleted through e.Result.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        '処理中（バックグラウンド）
        Dim i As Integer

        Try
            ' Both e.Result and i start at -255, so an unknown sheet kind, or an exception before
            ' a routine returns, reports failure.
            e.Result = -255
            i = -255

            Select Case m_curSht
                Case SheetKind.Division
                    i = KousinJigyou()
                    If i < 0 Then Exit Try
                Case SheetKind.Buka
                    i = KousinBuka()
                    If i < 0 Then Exit Try
                Case SheetKind.Tanto
                    i = KousinTanto()
                    If i < 0 Then Exit Try
                Case Else
            End Select

            e.Result = i

        Catch ex As Exception

        Finally
            ' Finally writes i on every path, so an exception leaves whatever value i last held,
            ' and Exit Try passes the routine's negative code unchanged. On completion, only
            ' exactly -255 is treated as failure.
            e.Result = i

        End Try

    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged
        '処理中（フォアグラウンド情報）

    End Sub

    ''' <summary>
    ''' Runs after the worker finishes. A result of -255 switches the form to InitErr mode and calls
    ''' FK01_FncToTopGamenEx with this window's handle; any other result calls the list display
    ''' routine for the current sheet.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        '処理終了
        Dim strErrMsg As String = ""

        Try
            ' CInt here relies on DoWork having set e.Result, which its Finally block does.
            If CInt(e.Result) = -255 Then
                '異常終了
                Call SubChangeMode(MyMode.InitErr)
                Call FK01_FncToTopGamenEx(Me.Handle, strErrMsg)
                Return
            End If

            Select Case m_curSht
                Case SheetKind.Division
                    FncShowItiranJigyou()
                Case SheetKind.Buka
                    FncShowItiranBuka()
                Case SheetKind.Tanto
                    FncShowItiranTanto()
                Case Else
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            ' These steps run on every path, including the early Return and exceptions. The form
            ' is re-enabled, the cursor reset and the progress animation ended whether or not the
            ' save succeeded.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Refills the shared list MDL_M29_Main.m_listSiyoKbn in place. lstTmp refers to that same List
    ''' object, so Clear empties it for every holder and repeated calls do not pile up duplicates.
    ''' The list ends with two entries in this order: "1" for use and "0" for no use.
    ''' </summary>
    Private Sub MakeSentakuList()
        Dim lstTmp As List(Of MstDef.gtypValList)

        lstTmp = MDL_M29_Main.m_listSiyoKbn
        lstTmp.Clear()
        Dim typTmp As MstDef.gtypValList

        '使用区分
        typTmp.value = CStr(1)
        typTmp.nm = "使用する"
        lstTmp.Add(typTmp)
        typTmp.value = CStr(0)
        typTmp.nm = "使用しない"
        lstTmp.Add(typTmp)

    End Sub

    ''' <summary>
    ''' Columns 11, 13, 15, 17 and 19 hold the approval choice for estimates, orders received,
    ''' sales, purchase orders and purchasing. Index 1 opens the approval screen for that column,
    ''' index 0 clears that category's ten settings, and any other index does nothing.
    ''' </summary>
    Private Sub cboItiranCombo_DropDownClosed(sender As Object, e As EventArgs) Handles cboItiranCombo.DropDownClosed
        If (m_curCol = 11 Or m_curCol = 13 Or m_curCol = 15 Or m_curCol = 17 Or m_curCol = 19) AndAlso cboItiranCombo.SelectedIndex = 1 Then
            Call ShowApprovalGamen(m_curCol)
        ElseIf (m_curCol = 11 Or m_curCol = 13 Or m_curCol = 15 Or m_curCol = 17 Or m_curCol = 19) AndAlso cboItiranCombo.SelectedIndex = 0 Then
            ' Each category owns ten columns starting at 29 + (column - 11) × 5. Column 11 clears
            ' 29 to 38, column 17 clears 59 to 68, and column 19 falls to the Else and clears 69
            ' to 78. KousinTanto saves these columns, so after clearing, the flags and amounts are
            ' saved as 0 and the approver codes as empty.
            With spdMaster.ActiveSheet
                If m_curCol = 11 Then
                    .Cells(m_curRow, 29).Value = 0          '見積デフォルト承認ステータス：未承認FL
                    .Cells(m_curRow, 30).Value = 0          '見積デフォルト承認ステータス：未承認金額
                    .Cells(m_curRow, 31).Value = 0          '見積デフォルト承認ステータス：一次承認FL
                    .Cells(m_curRow, 32).Value = 0          '見積デフォルト承認ステータス：一次承認金額
                    .Cells(m_curRow, 33).Text = ""          '見積デフォルト承認ステータス：一次他者１のCD
                    .Cells(m_curRow, 34).Text = ""          '見積デフォルト承認ステータス：一次他者２のCD
                    .Cells(m_curRow, 35).Value = 0          '見積デフォルト承認ステータス：最終承認FL
                    .Cells(m_curRow, 36).Value = 0          '見積デフォルト承認ステータス：最終承認金額
                    .Cells(m_curRow, 37).Text = ""          '見積デフォルト承認ステータス：最終他者１のCD
                    .Cells(m_curRow, 38).Text = ""          '見積デフォルト承認ステータス：最終他者２のCD
                ElseIf m_curCol = 13 Then
                    .Cells(m_curRow, 39).Value = 0          '受注デフォルト承認ステータス：未承認FL
                    .Cells(m_curRow, 40).Value = 0          '受注デフォルト承認ステータス：未承認金額
                    .Cells(m_curRow, 41).Value = 0          '受注デフォルト承認ステータス：一次承認FL
                    .Cells(m_curRow, 42).Value = 0          '受注デフォルト承認ステータス：一次承認金額
                    .Cells(m_curRow, 43).Text = ""          '受注デフォルト承認ステータス：一次他者１のCD
                    .Cells(m_curRow, 44).Text = ""          '受注デフォルト承認ステータス：一次他者２のCD
                    .Cells(m_curRow, 45).Value = 0          '受注デフォルト承認ステータス：最終承認FL
                    .Cells(m_curRow, 46).Value = 0          '受注デフォルト承認ステータス：最終承認金額
                    .Cells(m_curRow, 47).Text = ""          '受注デフォルト承認ステータス：最終他者１のCD
                    .Cells(m_curRow, 48).Text = ""          '受注デフォルト承認ステータス：最終他者２のCD
                ElseIf m_curCol = 15 Then
                    .Cells(m_curRow, 49).Value = 0          '売上デフォルト承認ステータス：未承認FL
                    .Cells(m_curRow, 50).Value = 0          '売上デフォルト承認ステータス：未承認金額
                    .Cells(m_curRow, 51).Value = 0          '売上デフォルト承認ステータス：一次承認FL
                    .Cells(m_curRow, 52).Value = 0          '売上デフォルト承認ステータス：一次承認金額
                    .Cells(m_curRow, 53).Text = ""          '売上デフォルト承認ステータス：一次他者１のCD
                    .Cells(m_curRow, 54).Text = ""          '売上デフォルト承認ステータス：一次他者２のCD
                    .Cells(m_curRow, 55).Value = 0          '売上デフォルト承認ステータス：最終承認FL
                    .Cells(m_curRow, 56).Value = 0          '売上デフォルト承認ステータス：最終承認金額
                    .Cells(m_curRow, 57).Text = ""          '売上デフォルト承認ステータス：最終他者１のCD
                    .Cells(m_curRow, 58).Text = ""          '売上デフォルト承認ステータス：最終他者２のCD
                ElseIf m_curCol = 17 Then
                    .Cells(m_curRow, 59).Value = 0          '発注デフォルト承認ステータス：未承認FL
                    .Cells(m_curRow, 60).Value = 0          '発注デフォルト承認ステータス：未承認金額
                    .Cells(m_curRow, 61).Value = 0          '発注デフォルト承認ステータス：一次承認FL
                    .Cells(m_curRow, 62).Value = 0          '発注デフォルト承認ステータス：一次承認金額
                    .Cells(m_curRow, 63).Text = ""          '発注デフォルト承認ステータス：一次他者１のCD
                    .Cells(m_curRow, 64).Text = ""          '発注デフォルト承認ステータス：一次他者２のCD
                    .Cells(m_curRow, 65).Value = 0          '発注デフォルト承認ステータス：最終承認FL
                    .Cells(m_curRow, 66).Value = 0          '発注デフォルト承認ステータス：最終承認金額
                    .Cells(m_curRow, 67).Text = ""          '発注デフォルト承認ステータス：最終他者１のCD
                    .Cells(m_curRow, 68).Text = ""          '発注デフォルト承認ステータス：最終他者２のCD
                Else
                    .Cells(m_curRow, 69).Value = 0          '仕入デフォルト承認ステータス：未承認FL
                    .Cells(m_curRow, 70).Value = 0          '仕入デフォルト承認ステータス：未承認金額
                    .Cells(m_curRow, 71).Value = 0          '仕入デフォルト承認ステータス：一次承認FL
                    .Cells(m_curRow, 72).Value = 0          '仕入デフォルト承認ステータス：一次承認金額
                    .Cells(m_curRow, 73).Text = ""          '仕入デフォルト承認ステータス：一次他者１のCD
                    .Cells(m_curRow, 74).Text = ""          '仕入デフォルト承認ステータス：一次他者２のCD
                    .Cells(m_curRow, 75).Value = 0          '仕入デフォルト承認ステータス：最終承認FL
                    .Cells(m_curRow, 76).Value = 0          '仕入デフォルト承認ステータス：最終承認金額
                    .Cells(m_curRow, 77).Text = ""          '仕入デフォルト承認ステータス：最終他者１のCD
                    .Cells(m_curRow, 78).Text = ""          '仕入デフォルト承認ステータス：最終他者２のCD
                End If

            End With
            ' After clearing, the combo list for this cell is rebuilt and the editor is set back
            ' to index 0.
            SetItiranCboListTanto(m_curRow, m_curCol)
            CType(m_curEditor, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 0
        End If
    End Sub

End Class
