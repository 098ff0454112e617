' Lets the user switch between three master lists (事業所, 部課 and 担当者) on one grid, loads the chosen
' list, and decides which of its cells can be edited. A radio-button change picks the sheet. An
' FncShowItiran* function clears that sheet, disables the form and starts bgWorkerHyoji. DoWork
' fetches the records off the UI thread, and RunWorkerCompleted fills the grid, sets the
' function-key buttons through SubChangeMode and re-enables the form. m_curSht is the state that
' ties these steps together, so it must be set before the worker starts; the SetSpdCellLock*
' functions then set cell states from the add, edit and delete rights and each row's contents.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports MiteRio.FK01
Imports MiteRio.MDL_M29_Main
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports MiteRio.SpdComm

Partial Public Class StaffRegistrationForm
    Inherits FRM_COM01_001

    ''↓スパンコマンド方式による追加↓====================================================================================
    ''↑スパンコマンド方式による追加↑====================================================================================

    '共通定数宣言=======================================================================================================

    Private Function SetSpdCellLockBuka(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Sets the edit state of column 1 through the last column for rows PI_FirstRow to
        ' PI_LastRow. Every test reads column 10 of PI_FirstRow only, so every row in the range
        ' gets the state that fits the first row.
        Dim FirstCol As Integer
        Dim LastCol As Integer

        ' -255 stays the result unless the Try reaches its end, so any exception gives the caller
        ' a negative value and the text in PO_ErrMsg.
        SetSpdCellLockBuka = -255

        Try
            PO_ErrMsg = ""

            ' Column 1 is the delete check. The delete right unlocks it even on a row with text in
            ' column 10. Both the cell state and Locked are set, so the skip behaviour and the
            ' lock agree.
            If m_kengenDel = True Or spdMaster.ActiveSheet.Cells(PI_FirstRow, 10).Text = "" Then
                '事業所マスタ入力被参照件数が０件ならば削除OK
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, genmCellState.Editable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = False
            Else
                '事業所マスタ入力被参照件数が１件以上ならば削除不可
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = True
            End If

            ' Example: a row with text in column 10, m_kengenEdt True and m_kengenDel False gets
            ' column 1 locked and columns 2 to the end editable. Column 4 and m_trkCol..m_cnterCol
            ' are then locked again. With only m_kengenAdd True, the same row takes the Else
            ' branch.
            If (m_kengenAdd = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 10).Text = "") Or (m_kengenEdt = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 10).Text <> "") Then
                '追加・編集権限があり、入力データ件数が０件の場合は事業所コード以外入力可能
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, genmCellState.Editable_NoSkip)

                '入力データ件数が０以外の場合は、事業所コードは入力不可にする
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, 10).Text <> "" Then
                    ' This overrides the editable state just set, so it must follow the range-wide
                    ' call.
                    Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 4, PI_LastRow, 4, genmCellState.UnEditable_Skip)
                End If

                ' These shared fields hold whatever the last sheet fill assigned, so they must be
                ' set for the current sheet before this runs.
                FirstCol = m_trkCol
                LastCol = m_cnterCol
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, FirstCol, PI_LastRow, LastCol, genmCellState.UnEditable_Skip)

            Else
                ' Without the matching right, every column from 2 to the end is locked. The delete
                ' check column keeps the state set above.
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, genmCellState.UnEditable_Skip)
            End If

            SetSpdCellLockBuka = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            ' The frame-0 trace adds this method's class and name to the exception text, so the
            ' message shown to the user says where it failed.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' Uses the same scheme as SetSpdCellLockBuka, but the row test reads column 25 of PI_FirstRow.
    ''' Column 3 is also kept read-only whenever the add/edit branch is taken. Rows whose column 4
    ''' reads "9999" then lose the delete check row by row. It returns 0 on success and -255 with
    ''' PO_ErrMsg filled on an exception.
    ''' </summary>
    Private Function SetSpdCellLockTanto(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim FirstCol As Integer
        Dim LastCol As Integer

        SetSpdCellLockTanto = -255

        Try
            PO_ErrMsg = ""

            ' The delete right wins here; without it, only an empty column 25 opens the delete
            ' check.
            If m_kengenDel = True Or spdMaster.ActiveSheet.Cells(PI_FirstRow, 25).Text = "" Then
                '担当者入力被参照件数が０件ならば削除OK
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, genmCellState.Editable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = False
            Else
                '担当者マスタ入力被参照件数が１件以上ならば削除不可
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = True
            End If
            ' An empty column 25 is treated as a new row that needs the add right, and a filled
            ' one as an existing row that needs the edit right.
            If (m_kengenAdd = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 25).Text = "") Or (m_kengenEdt = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, 25).Text <> "") Then
                '追加・編集権限があり、入力データ件数が０件の場合は事業所コード以外入力可能
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, genmCellState.Editable_NoSkip)
                '入力データ件数が０以外の場合は、事業所コードは入力不可にする
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, 25).Text <> "" Then
                    Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 4, PI_LastRow, 4, genmCellState.UnEditable_Skip)
                End If
                ' Column 3 is locked on both the add and the edit path, unlike on the 部課 sheet,
                ' where it stays editable.
                FirstCol = 3
                LastCol = 3
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, FirstCol, PI_LastRow, LastCol, genmCellState.UnEditable_Skip)

                FirstCol = m_trkCol
                LastCol = m_cnterCol
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, FirstCol, PI_LastRow, LastCol, genmCellState.UnEditable_Skip)

            Else
                ' With no matching right, columns 2 onward are locked, and column 1 keeps the
                ' delete state set above.
                Call SetCellState(spdMaster.ActiveSheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, genmCellState.UnEditable_Skip)
            End If
            ' This per-row pass must stay after the range-wide delete setting. Otherwise that
            ' setting would unlock the delete cell again on rows whose column 4 is "9999".
            For i As Integer = PI_FirstRow To PI_LastRow
                '部課コード９９９９は入力不可にする
                If spdMaster.ActiveSheet.Cells(i, 4).Text = "9999" Then
                    ' Example: with the delete right, column 1 of a "9999" row was unlocked above
                    ' and is locked again here. Locked and the cell state are both set, as in the
                    ' range-wide step.
                    spdMaster.ActiveSheet.Cells(i, 1).Locked = True
                    Call SetCellState(spdMaster.ActiveSheet, i, 1, genmCellState.UnEditable_Skip)
                End If
            Next

            SetSpdCellLockTanto = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Sets the F5 to F11 buttons for the given mode and stores the mode in m_mode. m_mode is
    ''' assigned after the Select for every value that does not throw, including an unknown one,
    ''' which also shows a message.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim apMsg As String = ""

        Try
            Select Case PI_Mode
                ' InitErr turns off all seven keys, as used when a load fails.
                Case MyMode.InitErr
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                ' Init turns on F6 and F8 only, leaving F5 off until the list is changed.
                Case MyMode.Init
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    '検索システムにより事業所検索必須要件解除
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.ItiranChanged
                    ' F5 changes only when it is off, so repeated ItiranChanged calls do nothing.
                    ' Any one of the add, edit or delete rights turns it on; the display right
                    ' alone does not.
                    If btnF5.Enabled = False Then
                        If m_kengenAdd = True Or m_kengenEdt = True Or m_kengenDel = True Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                        End If
                    End If

                Case Else
                    apMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            apMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' Errors are shown here and not returned, so callers get no status from this method.
            If apMsg <> "" Then
                MessageBox.Show(apMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' This one handler serves all three sheet-choice radio buttons.
    ''' </summary>
    Private Sub radTaisyo1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radTaisyo3.CheckedChanged, radTaisyo2.CheckedChanged, radTaisyo1.CheckedChanged
        Dim apMsg As String = ""
        Dim apCancel As Boolean = False
        Try
            ' Each switch raises CheckedChanged twice, once for the button losing the check and
            ' once for the one gaining it; only the second call gets past this test.
            If DirectCast(sender, System.Windows.Forms.RadioButton).Checked = False Then
                Exit Sub
            End If
            ' The grid editor is closed before any prompt, and the No path reopens it at the
            ' active cell.
            HideEditor(True)
            Dim aradTaisyo As System.Windows.Forms.RadioButton = DirectCast(sender, System.Windows.Forms.RadioButton)
            ' An enabled F5 serves as the sign of unsaved edits.
            If btnF5.Enabled = True Then
                ' m_bnrRad is indexed by sheet kind, so this matches when the checked button
                ' belongs to the sheet already shown. That is also the case when the No answer
                ' below re-checks it, so the re-entry exits here without a second prompt.
                If m_bnrRad(CInt(m_curSht)) Is aradTaisyo Then
                    Exit Sub
                End If
                apCancel = True
                If apCancel = True Then
                    If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "担当者登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        ' Re-checking the old button raises this handler again, and that pass
                        ' stops at the same-sheet test above, so the current sheet and its data
                        ' stay as they are.
                        m_bnrRad(CInt(m_curSht)).Checked = True
                        ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                        Exit Sub
                    End If
                End If
            End If

            ' The sheet is chosen by the button caption, and any caption other than the first two
            ' leads to the 担当者 list. Only the chosen button gets m_colorSelected.
            Select Case aradTaisyo.Text
                Case "事業所"
                    radTaisyo1.BackColor = m_colorSelected
                    radTaisyo2.BackColor = gcolorButtonBack
                    radTaisyo3.BackColor = gcolorButtonBack
                    Call FncShowItiranJigyou()
                Case "部課"
                    radTaisyo1.BackColor = gcolorButtonBack
                    radTaisyo2.BackColor = m_colorSelected
                    radTaisyo3.BackColor = gcolorButtonBack
                    Call FncShowItiranBuka()
                Case Else
                    radTaisyo1.BackColor = gcolorButtonBack
                    radTaisyo2.BackColor = gcolorButtonBack
                    radTaisyo3.BackColor = m_colorSelected
                    Call FncShowItiranTanto()
            End Select
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            apMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If apMsg <> "" Then
                MessageBox.Show(apMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts loading the 事業所 list and returns at once. A result of 0 only means the load was
    ''' started, because bgWorkerHyoji_RunWorkerCompleted fills the grid later.
    ''' </summary>
    Private Function FncShowItiranJigyou() As Integer
        Dim apMsg As String = ""

        FncShowItiranJigyou = -255

        Try
            Me.pnl1.Visible = False
            Me.lblSetumei.Text = ""
            ' The form stays disabled until RunWorkerCompleted's Finally enables it again, so the
            ' user cannot start a second load while the worker runs.
            Me.Enabled = False
            Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
            m_curSht = SheetKind.Division
            ' The SheetKind value doubles as the sheet index, so its numbering must match the
            ' order of the sheets in spdMaster.
            spdMaster.ActiveSheetIndex = CInt(m_curSht)
            ' Clearing the rows first means no records from an earlier load stay on the sheet
            ' while the worker runs.
            spdMaster.ActiveSheet.RowCount = 0
            ' DoWork and RunWorkerCompleted both branch on m_curSht, which is why it is set before
            ' this call. If the worker is still busy, RunWorkerAsync throws.
            bgWorkerHyoji.RunWorkerAsync()

            FncShowItiranJigyou = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            apMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            ' The wait state is undone here because RunWorkerCompleted does not run when the
            ' worker never started.
            Me.Enabled = True
            Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            If apMsg <> "" Then
                MessageBox.Show(apMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Does the same steps as FncShowItiranJigyou for the 部課 sheet.
    ''' </summary>
    Private Function FncShowItiranBuka() As Integer
        Dim apMsg As String = ""

        FncShowItiranBuka = -255

        Try
            Me.pnl1.Visible = False
            Me.lblSetumei.Text = ""
            Me.Enabled = False
            Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
            m_curSht = SheetKind.Buka
            spdMaster.ActiveSheetIndex = CInt(m_curSht)
            spdMaster.ActiveSheet.RowCount = 0
            bgWorkerHyoji.RunWorkerAsync()

            FncShowItiranBuka = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            apMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            Me.Enabled = True
            Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            If apMsg <> "" Then
                MessageBox.Show(apMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Does the same steps as FncShowItiranJigyou for the 担当者 sheet.
    ''' </summary>
    Private Function FncShowItiranTanto() As Integer
        Dim apMsg As String = ""

        Try
            Me.pnl1.Visible = False
            Me.lblSetumei.Text = ""
            Me.Enabled = False
            Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
            m_curSht = SheetKind.Tanto
            spdMaster.ActiveSheetIndex = CInt(m_curSht)
            spdMaster.ActiveSheet.RowCount = 0
            bgWorkerHyoji.RunWorkerAsync()


        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            apMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
            Me.Enabled = True
            Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            If apMsg <> "" Then
                MessageBox.Show(apMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function


    ''' <summary>
    ''' Runs on the worker thread and fetches the records for m_curSht into the m_*Data fields.
    ''' e.Result stays -255 on any failed fetch or exception and becomes 0 only when every fetch for
    ''' that sheet succeeds.
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Dim apMsg As String = ""

        Try
            e.Result = -255

            Select Case m_curSht
                Case SheetKind.Division
                    ' Only the object for the list being shown has its m_Joken reset. The extra
                    ' fetch in the other two cases uses whatever condition that object already
                    ' holds.
                    m_clsJg.m_Joken.Initialize()
                    If m_clsJg.GetJigyou(m_jgData, apMsg) < 0 Then
                        ' Exit Try skips the success result, but the Finally still shows apMsg.
                        Exit Try
                    End If
                Case SheetKind.Buka
                    m_clsBk.m_Joken.Initialize()
                    If m_clsBk.GetBuka(m_bkData, apMsg) < 0 Then
                        Exit Try
                    End If

                    ' The 部課 sheet also loads the 事業所 records into m_jgData, and the 担当者 sheet the
                    ' 部課 records into m_bkData.
                    If m_clsJg.GetJigyou(m_jgData, apMsg) < 0 Then
                        Exit Try
                    End If

                Case SheetKind.Tanto
                    m_clsTn.m_Joken.Initialize()
                    If m_clsTn.GetTanto(m_tnData, apMsg) < 0 Then
                        Exit Try
                    End If

                    If m_clsBk.GetBuka(m_bkData, apMsg) < 0 Then
                        Exit Try
                    End If

            End Select

            e.Result = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            apMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            If apMsg <> "" Then
                MessageBox.Show(apMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged
    End Sub


    ''' <summary>
    ''' Runs on the UI thread after DoWork. A negative result puts the buttons in InitErr state and
    ''' calls FK01_FncToTopGamenEx. Otherwise it fills the sheet for m_curSht and switches to Init
    ''' mode.
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        Dim apMsg As String = ""

        Try
            ' DoWork leaves -255 here when a fetch fails or an exception is caught.
            If CInt(e.Result) < 0 Then
                Call SubChangeMode(MyMode.InitErr)
                Call FK01_FncToTopGamenEx(Me.Handle, apMsg)
                Exit Try
            End If

            Me.pnl1.Visible = True

            ' The add right alone does not allow data to be shown; the lists are filled only with
            ' the display, edit or delete right.
            If m_kengenHyj = False And m_kengenEdt = False And m_kengenDel = False Then
                MessageBox.Show("権限がないのでデータを表示できません", "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else

                Select Case m_curSht
                    Case SheetKind.Division
                        Call SetToSpreadJigyou(apMsg)
                    Case SheetKind.Buka
                        Call SetToSpreadBuka(apMsg)
                    Case SheetKind.Tanto
                        Call SetToSpreadTanto(apMsg)
                End Select
            End If

            ' A fill error skips the switch to Init mode, so the buttons keep their earlier state.
            If apMsg <> "" Then
                Exit Try
            End If

            Call SubChangeMode(MyMode.Init)
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            apMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' This runs on every path and undoes the disabled form, wait cursor and animation set
            ' up before RunWorkerAsync.
            Me.Enabled = True
            Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If apMsg <> "" Then
                MessageBox.Show(apMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies m_jgData into the active sheet, one record per row, applies the lock rules to all
    ''' rows at once, and puts the cursor on the first row's delete check. Errors come back in
    ''' PO_ErrMsg.
    ''' </summary>
    Private Sub SetToSpreadJigyou(ByRef PO_ErrMsg As String)


        Try
            PO_ErrMsg = ""

            ''↓スパンコマンド方式による追加↓====================================================================================
            m_chgCol = 0
            ' These column indexes are shared fields that the lock functions read. m_trkCol to
            ' m_cnterCol (10 to 13) is the range they make read-only, which here covers the
            ' TRK_YMD, MNT_YMD, INPMAN and CNTER columns.
            m_delCol = 1
            m_cdCol = 2
            m_nmCol = 3
            m_rmCol = 4
            m_trkCol = 10
            m_cnterCol = 13

            ''↑スパンコマンド方式による追加↑====================================================================================


            With spdMaster.ActiveSheet
                ' Row i of the sheet holds m_jgData(i).
                .RowCount = m_jgData.Count

                .Cells(0, 1, .RowCount - 1, 1).StyleName = C_STYLENAME_DELCHK
                .Cells(0, 2, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                ' This comes after the text style, so column 13 ends up with the integer style.
                .Cells(0, 13, .RowCount - 1, 13).StyleName = C_STYLENAME_INTEGER

                For i As Integer = 0 To m_jgData.Count - 1

                    ' Text fields are trimmed, while the two date fields and CNTER are assigned
                    ' through Value and not as text.
                    .Cells(i, 2).Text = Trim(m_jgData(i).CD)
                    .Cells(i, 3).Text = Trim(m_jgData(i).NM)
                    .Cells(i, 4).Text = Trim(m_jgData(i).RM)
                    .Cells(i, 5).Text = Trim(m_jgData(i).PRINT_MOJI1)
                    .Cells(i, 6).Text = Trim(m_jgData(i).PRINT_MOJI2)
                    .Cells(i, 7).Text = Trim(m_jgData(i).PRINT_MOJI3)
                    .Cells(i, 8).Text = Trim(m_jgData(i).PRINT_MOJI4)
                    .Cells(i, 9).Text = Trim(m_jgData(i).PRINT_MOJI5)
                    .Cells(i, 10).Value = m_jgData(i).TRK_YMD
                    .Cells(i, 11).Value = m_jgData(i).MNT_YMD
                    .Cells(i, 12).Text = m_jgData(i).INPMAN
                    .Cells(i, 13).Value = m_jgData(i).CNTER

                Next

                ' Locking runs only after every row is filled, over the whole range from 0 to the
                ' last row.
                If SetSpdCellLockJigyou(0, .RowCount - 1, PO_ErrMsg) < 0 Then
                    Exit Try
                End If

                '入力項目文字数指定===================
                txtItiranCd.MaxLength = 2
                ' These set input length limits for the txtItiran* boxes: 2, 20 and 10 characters.
                txtItiranNm.MaxLength = 20
                txtItiranRm.MaxLength = 10

            End With

            ' A negative result leaves the method without moving the active cell.
            If SpdAddRowJigyou() < 0 Then
                Exit Sub
            End If

            ' The first ShowActiveCell brings row 0 to the top of the view. The second, with
            ' Nearest, scrolls only as far as needed to show column 1, so the row stays at the
            ' top. The editor and the help text then open on that cell.
            If Me.spdMaster.ActiveSheet.RowCount > 0 Then
                spdMaster.ActiveSheet.SetActiveCell(0, 4)
                spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                spdMaster.ActiveSheet.SetActiveCell(0, 1)
                spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                ShowEditor(0, 1)
                ShowSetumei(0, 1)
            End If

        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(0))
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Sub
End Class
