' Controls the list and detail screens of a grid-based master form. Per-row lock routines make
' spreadsheet columns 103–105 editable or locked (with skip) from flag values in other columns.
' SubChangeMode sets the F5–F11 buttons for each screen mode from the m_kengen* permission flags
' and records the mode in m_mode. ShowItiranPanel and ShowKobetuPanel switch which panel fills the
' form and then apply the matching mode. Grid events keep one floating editor control
' (m_curEditor) laid over the active cell: ShowEditor picks and places it, ResizeEditor moves or
' hides it on scroll and resize, and m_curRow/m_curCol/m_SpdMouseDownFlg carry state between the
' handlers.
Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' スプレッドのセルロックを制御 [コメント]
    ''' </summary>
    ''' <param name="PI_FirstRow">セルロックをかけ始める行</param>
    ''' <param name="PI_LastRow">セルロックをかけ終わる行</param>
    Private Function SetSpdCellLock_ByLine_Tesu(ByVal PI_FirstRow As Integer, _
                                           ByVal PI_LastRow As Integer, _
                                           ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless both apply loops finish and set 0, so any exception leaves
        ' -255 with the text in PO_ErrMsg; callers test for a negative return.
        SetSpdCellLock_ByLine_Tesu = -255

        ' Each Point stores the column in X and the row in Y; the apply loops pass Y as row and X
        ' as column to SetCellState.
        Dim UnEditable_Sp_List As New Generic.List(Of Drawing.Point) '           ロックをかける(選択処理)
        Dim Editable_List As New Generic.List(Of Drawing.Point)      '           ロックをかけない
        Dim l_kbnColTypeTmp As Integer                             'テンポラリ:   値の有無区分

        Try

            PO_ErrMsg = ""

            ' The range is inclusive; if PI_FirstRow is greater than PI_LastRow nothing changes
            ' and 0 is still returned.
            For i As Integer = PI_FirstRow To PI_LastRow

                ' Only rows whose column 28 holds 1 are changed; other rows keep their current
                ' states in columns 103–105. A cell whose value is Nothing converts to 0, so an
                ' empty flag skips the row.
                If CInt(spdMaster.ActiveSheet.Cells(i, 28).Value) = 1 Then

                    ' Column 58 is checked first: 0 locks all three columns 103–105, whatever
                    ' column 103 holds.
                    l_kbnColTypeTmp = CInt(spdMaster.ActiveSheet.Cells(i, 58).Value)

                    If l_kbnColTypeTmp = 0 Then

                        UnEditable_Sp_List.Add(New Drawing.Point(103, i))
                        UnEditable_Sp_List.Add(New Drawing.Point(104, i))
                        UnEditable_Sp_List.Add(New Drawing.Point(105, i))

                    ElseIf CInt(spdMaster.ActiveSheet.Cells(i, 103).Value) = 0 Then

                        ' Reached when column 58 is non-zero and column 103 is 0. Example:
                        ' col58=2, col103=0 gives 103 and 104 editable and 105 locked with skip.
                        Editable_List.Add(New Drawing.Point(103, i))
                        Editable_List.Add(New Drawing.Point(104, i))
                        UnEditable_Sp_List.Add(New Drawing.Point(105, i))

                    Else

                        ' Column 58 and column 103 both non-zero: all three columns are editable.
                        Editable_List.Add(New Drawing.Point(103, i))
                        Editable_List.Add(New Drawing.Point(104, i))
                        Editable_List.Add(New Drawing.Point(105, i))

                    End If

                End If

            Next i

            ' Cells are collected first and changed afterwards, so if reading a cell throws during
            ' the scan, no cell state is changed by this call.
            For i As Integer = 0 To UnEditable_Sp_List.Count - 1
                SetCellState(spdMaster.ActiveSheet, UnEditable_Sp_List(i).Y, UnEditable_Sp_List(i).X, genmCellState.UnEditable_Skip)
            Next

            For i As Integer = 0 To Editable_List.Count - 1
                SetCellState(spdMaster.ActiveSheet, Editable_List(i).Y, Editable_List(i).X, genmCellState.Editable_NoSkip)
            Next

            SetSpdCellLock_ByLine_Tesu = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message shows the exception text followed by this
            ' class and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' スプレッドのセルロックを制御 [コメント]
    ''' </summary>
    ''' <param name="PI_FirstRow">セルロックをかけ始める行</param>
    ''' <param name="PI_LastRow">セルロックをかけ終わる行</param>
    Private Function SetSpdCellLock_ByLine_FBTesu(ByVal PI_FirstRow As Integer, _
                                           ByVal PI_LastRow As Integer, _
                                           ByRef PO_ErrMsg As String) As Integer

        ' Uses the same -255 / 0 return contract and PO_ErrMsg handling as
        ' SetSpdCellLock_ByLine_Tesu.
        SetSpdCellLock_ByLine_FBTesu = -255

        Dim UnEditable_Sp_List As New Generic.List(Of Drawing.Point) '           ロックをかける(選択処理)
        Dim Editable_List As New Generic.List(Of Drawing.Point)      '           ロックをかけない

        Try

            PO_ErrMsg = ""

            For i As Integer = PI_FirstRow To PI_LastRow

                ' Same column 28 gate as the method above, but column 58 is not read and only
                ' column 105 is changed; 103 and 104 keep their states.
                If CInt(spdMaster.ActiveSheet.Cells(i, 28).Value) = 1 Then

                    ' Example: column 103 = 0 locks 105 with skip; any other value, such as 1,
                    ' makes 105 editable.
                    If CInt(spdMaster.ActiveSheet.Cells(i, 103).Value) = 0 Then

                        UnEditable_Sp_List.Add(New Drawing.Point(105, i))

                    Else
                        Editable_List.Add(New Drawing.Point(105, i))

                    End If

                End If

            Next i


            For i As Integer = 0 To UnEditable_Sp_List.Count - 1
                SetCellState(spdMaster.ActiveSheet, UnEditable_Sp_List(i).Y, UnEditable_Sp_List(i).X, genmCellState.UnEditable_Skip)
            Next

            For i As Integer = 0 To Editable_List.Count - 1
                SetCellState(spdMaster.ActiveSheet, Editable_List(i).Y, Editable_List(i).X, genmCellState.Editable_NoSkip)
            Next

            SetSpdCellLock_ByLine_FBTesu = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 画面モードにより画面状態を可変させる
    ''' </summary>
    ''' <param name="PI_Mode">モード</param>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Holds either the unknown-mode message or the exception text; it is shown once in
        ' Finally.
        Dim ErrMsg As String = ""

        Try

            Select Case PI_Mode
                ' Hides both panels and disables F5–F11; btnHyoji and the btnF8 caption are left
                ' unchanged.
                Case MyMode.InitErr
                    pnlKobetu.Visible = False
                    pnl1.Visible = False

                    ' +-- 一覧ボタン無効 --+
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.ItiranInit '              一覧初期状態
                    btnF8.Text = "個別表示"
                    ' btnHyoji and F10 both follow the display permission m_kengenHyj.
                    If m_kengenHyj = True Then
                        btnHyoji.Enabled = True
                    Else
                        btnHyoji.Enabled = False
                    End If

                    ' F5 starts disabled in the list and is enabled only later, through
                    ' ItiranChanged.
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenHyj = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    ' F11 follows the add permission.
                    If m_kengenAdd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    End If

                ' Only raises F5 from disabled. Any one of the add, edit or delete permissions is
                ' enough; once F5 is enabled, further calls change nothing.
                Case MyMode.ItiranChanged
                    If btnF5.Enabled = False Then

                        If m_kengenAdd = True Or _
                           m_kengenEdt = True Or _
                           m_kengenDel = True Then

                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)

                        End If

                    End If

                ' The F8 caption is swapped between the list and detail modes; F8 stays usable in
                ' every mode except InitErr.
                Case MyMode.KobetuInit '                個別初期状態
                    btnF8.Text = "一覧表示"
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)

                    ' +-- 一覧ボタン無効 --+
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenHyj = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' New-record mode enables F5 straight from the add permission, without waiting for
                ' a change event.
                Case MyMode.KobetuAdd '                 個別新規追加

                    If m_kengenAdd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    If m_kengenHyj = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' In edit mode F5 stays disabled until KobetuEditChanged. F9 follows the delete
                ' permission and F11 the add permission.
                Case MyMode.KobetuEdit '                個別データ編集

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    If m_kengenDel = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenHyj = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenAdd = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                ' Enables F5 only if it is disabled and edit permission is present; otherwise F5
                ' keeps its state.
                Case MyMode.KobetuEditChanged '    個別データ編集(データ変更後)
                    If btnF5.Enabled = False Then
                        If m_kengenEdt = True Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        End If
                    End If

                ' An unknown mode changes no buttons, but m_mode is still assigned below and the
                ' message is shown in Finally.
                Case Else
                    ErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                     "PI_Mode = " & CInt(PI_Mode) & _
                                     "  SubChangeModeプロシージャ"
            End Select

            ' Skipped only if a branch throws; in that case m_mode keeps the previous mode.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetMethod.ReflectedType.ToString & vbCrLf & _
                         st.GetMethod.Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#Region "一覧関連"

    ''' <summary>
    ''' 一覧表示処理：一覧画面の初期画面処理
    ''' </summary>
    Private Function ShowItiranPanel() As Integer
        Dim ErrMsg As String = ""
        ' Set to 0 only at the end, so the Exit Try below and every exception return -255.
        ShowItiranPanel = -255

        Try
            m_curTaisyo = enmTaisyo.Itiran

            ' Buttons are disabled and panels hidden first; only the ItiranInit call at the end
            ' turns them back on.
            SubChangeMode(MyMode.InitErr)

            spdMaster.ActiveSheetIndex = 0
            radSearchNm.Checked = True
            txtJoken.Text = ""
            lblCurrentName.Text = ""

            ' Every inline list editor is hidden before the sheet rows are cleared.
            txtItiranMstCd.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            cboItiranCombo.Visible = False
            txtItiranDate.Visible = False
            txtItiranKm.Visible = False
            txtItiranNum.Visible = False
            cboItiranKeisyoNm.Visible = False
            txtItiranYayoiHjo.Visible = False
            txtItiranBugyoTorisk.Visible = False
            txtItiranDaijinHjo.Visible = False

            spdMaster.ActiveSheet.RowCount = 0

            ' On failure, Exit Try jumps to Finally with ErrMsg empty: no message, both panels
            ' stay hidden from InitErr, and -255 is returned.
            If SpdAddRow() < 0 Then Exit Try

            '描画後の初期アクティブセルを決定
            spdMaster.ActiveSheet.SetActiveCell(0, 4)
            ' Two-step positioning: this call scrolls so cell (0,4) sits at the top-left of the
            ' view, then the active cell moves to (0,1) with Nearest, which scrolls only as far as
            ' needed to show it.
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, _
                                     FarPoint.Win.Spread.HorizontalPosition.Left)

            spdMaster.ActiveSheet.SetActiveCell(0, 1)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, _
                                     FarPoint.Win.Spread.HorizontalPosition.Nearest)

            '処理対象物の値セット
            m_curRow = -1

            ' m_curRow was reset to -1 just above, so the next ShowEditor or EnterCell sees a row
            ' change and calls SetCurrentName.
            pnl1.Visible = True
            pnl1.Dock = DockStyle.Fill
            pnlKobetu.Visible = False
            pnlKobetu.Dock = DockStyle.None

            Me.ActiveControl = txtJoken

            ' Applied after the panels and focus are set, re-enabling the list buttons that
            ' InitErr turned off.
            SubChangeMode(MyMode.ItiranInit)

            ShowItiranPanel = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

            ' On an exception, the InitErr button and panel state is applied again.
            SubChangeMode(MyMode.InitErr)

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#End Region

#Region "個別関連"

    ''' <summary>
    ''' 個別表示処理：個別画面の表示処理
    ''' </summary>
    Private Function ShowKobetuPanel(ByVal PI_Cd As String) As Integer
        Dim ErrMsg As String = ""
        ShowKobetuPanel = -255

        Try
            ' Trimming means a code of only spaces counts as empty and leaves txtCd blank.
            PI_Cd = Trim(PI_Cd)

            m_curTaisyo = enmTaisyo.Kobetu
            ' m_curTaisyo is switched to the detail target before its controls are reset.
            KobetuInitContorl()

            ' Connects the IME reading of txtNm1 to txtKm, using mode value 0 cast to
            ' ReadingStringOutputMode.
            ImeComp.SetReadingStringOutput(txtNm1, New GrapeCity.Win.Editors.ReadingStringOutput(txtKm, CType(0, GrapeCity.Win.Editors.ReadingStringOutputMode)))

            pnl1.Visible = False
            pnl1.Dock = DockStyle.None
            pnlKobetu.Visible = True
            pnlKobetu.Dock = DockStyle.Fill

            ' Applied before focus moves to txtCd, and again just after.
            SubChangeMode(MyMode.KobetuInit)

            Me.ActiveControl = txtCd

            SubChangeMode(MyMode.KobetuInit)

            ' With a code, txtCd is filled and SelectNextControl moves forward in tab order (tab
            ' stops only, nested, wrapping), as if the user had typed the code and tabbed out.
            If PI_Cd <> "" Then
                txtCd.Text = PI_Cd
                Me.SelectNextControl(txtCd, True, True, True, True)
                '個別初期データのセット
                ' + ----------------------------- +
                ' | 和名仮名は別のとこで設定される  |
                ' + ----------------------------- +
            End If

            ShowKobetuPanel = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

            SubChangeMode(MyMode.InitErr)

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

#End Region

#Region "画面イベント[一覧のボタン関連]"

    Private Sub btnHyoji_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHyoji.Click
        ' The list display button delegates entirely to FncShowItiran.
        FncShowItiran()
    End Sub

#End Region

#Region "画面イベント[一覧のスプレッド関連]"

    Private Sub txtItiranCd_DoubleClick(sender As Object, e As EventArgs) Handles txtItiranCd.DoubleClick
        ' Double-clicking the code editor acts the same as pressing F8.
        SubF8Syori()
    End Sub

    Private Sub spdMaster_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMaster.CellDoubleClick
        ' Only a double-click in column 2 runs F8 processing; double-clicks in other columns are
        ' ignored.
        If e.Column = 2 Then
            SubF8Syori()
        End If
    End Sub

    Private Sub spdMaster_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        ' A button-cell click recolours that row and then allows F5 through ItiranChanged.
        SetLineBackColor(e.Row)
        SubChangeMode(MyMode.ItiranChanged)
    End Sub

    Private Sub spdMaster_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        ' The floating editor must follow the cell geometry whenever a column width or row height
        ' changes.
        ResizeEditor()
    End Sub

    Private Sub spdMaster_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        ResizeEditor()
    End Sub

    Private Sub spdMaster_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles spdMaster.Enter
        ' When the grid gets focus by keyboard rather than a mouse press, focus goes on to the
        ' visible, enabled editor. After a mouse press the flag is set, so the grid keeps focus.
        If m_SpdMouseDownFlg = False AndAlso _
            m_curEditor IsNot Nothing AndAlso _
            m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
            Me.ActiveControl = m_curEditor
        End If
        ' Cleared on every entry so the next keyboard entry is not treated as a mouse entry.
        m_SpdMouseDownFlg = False
        ShowSetumei(m_curRow, m_curCol)

    End Sub

    Private Sub spdMaster_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMaster.EnterCell
        m_SpdMouseDownFlg = False
        ' ShowEditor updates m_curRow itself, so the check below compares against the row after
        ' that update.
        ShowEditor(e.Row, e.Column)
        If m_curRow <> e.Row Then
            SetCurrentName(e.Row)
        End If

    End Sub

    Private Sub spdMaster_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spdMaster.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spdMaster_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMaster.LeaveCell
        ' Each cell leave hides the editor; the EnterCell that follows shows one for the new cell,
        ' if allowed.
        HideEditor(True)

    End Sub

    Private Sub spdMaster_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMaster.LeftChange
        ' Horizontal scrolling moves only non-frozen columns, so an editor on a frozen column
        ' needs no repositioning.
        If m_curEditor IsNot Nothing AndAlso _
            m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
            ResizeEditor()
        End If
    End Sub

    Private Sub spdMaster_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spdMaster.MouseDown
        ' Read and cleared by spdMaster_Enter and cleared by EnterCell.
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spdMaster_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMaster.TopChange
        ' Same as LeftChange, but for vertical scrolling and frozen rows.
        If m_curEditor IsNot Nothing AndAlso _
            m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
            ResizeEditor()
        End If
    End Sub


#End Region

#Region "コントロール操作"

    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Dim ErrMsg As String = ""
        Try

            ' An Exit Sub here still runs Finally, which sets focus on the existing editor, or on
            ' the grid if there is none.
            If PI_Row < 0 Or spdMaster.ActiveSheet.RowCount <= PI_Row Or _
                PI_Col < 0 Or spdMaster.ActiveSheet.ColumnCount <= PI_Col Then Exit Sub

            ' The name label is refreshed only when the row changes.
            If PI_Row <> m_curRow Then
                SetCurrentName(PI_Row)
            End If

            '説明&ツールチップの再表示
            If PI_Col <> m_curCol Or _
                PI_Row <> m_curRow Then

                m_curCol = PI_Col
                m_curRow = PI_Row
                ShowSetumei(PI_Row, PI_Col)
            End If

            ' Cleared before the permission checks, so every early exit below leaves no editor and
            ' Finally focuses the grid.
            m_curEditor = Nothing
            spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, _
                                     FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ' An empty m_trkCol cell marks a new row, which needs add permission. An existing row
            ' needs edit permission and never gets an editor on its m_cdCol column; for example,
            ' clicking the code of a saved row keeps focus on the grid.
            If spdMaster.ActiveSheet.Cells(PI_Row, m_trkCol).Text = "" Then
                If m_kengenAdd = False Then Exit Sub
            Else
                If m_kengenEdt = False Then Exit Sub
                If PI_Col = m_cdCol Then Exit Sub
            End If

            'エディターを選択する
            SetEditor()

            'エディターがない場合にはここで処理中止
            If m_curEditor Is Nothing Then Exit Sub

            'エディター値のセット
            If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then
            ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                ' A GcNumber editor gets the cell value as Decimal, so an empty cell (Nothing)
                ' shows 0.
                CType(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = _
                    CDec(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            Else
                m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If
            ' Combo boxes get no value in the branch above; only cboItiranKeisyoNm is filled here
            ' from the cell text.
            If m_curEditor.Name = "cboItiranKeisyoNm" Then
                m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            'エディターの表示
            Dim l_rect As Rectangle = GetCellRectangle(spdMaster, spdMaster.ActiveSheet, PI_Row, PI_Col)
            ' The editor is inset 2 px on each side. Example: cell rect (100,40) 80×20 gives the
            ' editor (102,42) 76×16.
            m_curEditor.Top = l_rect.Top + 2
            m_curEditor.Left = l_rect.Left + 2
            m_curEditor.Width = l_rect.Width - 4
            m_curEditor.Height = l_rect.Height - 4
            m_curEditor.BringToFront()
            m_curEditor.Show()

            Me.ActiveControl = m_curEditor
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Focus always ends on the editor if one exists, and on the grid otherwise, including
            ' after errors and early exits.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If
        End Try

    End Sub

    ''' <summary>
    ''' アクティブエディターのサイズを再設定する
    ''' </summary>
    Private Sub ResizeEditor()
        ' Uses the stored current cell, not the active cell, so it works before ShowEditor updates
        ' the active cell.
        Dim l_rect As System.Drawing.Rectangle = GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)

        ' A left or top of 0 or less is taken to mean the cell has scrolled out of view, so the
        ' editor is hidden; a cell starting exactly at 0 is also hidden.
        If l_rect.Left <= 0 Or l_rect.Top <= 0 Then
            HideEditor(True)
        Else
            If m_curEditor Is Nothing Then
                ' When the cell is visible but no editor exists, for example after it was hidden
                ' by scrolling away, ShowEditor rebuilds it and repeats the permission checks.
                ShowEditor(m_curRow, m_curCol)
            Else
                ' Uses the same 2 px inset as ShowEditor.
                m_curEditor.Top = l_rect.Top + 2
                m_curEditor.Left = l_rect.Left + 2
                m_curEditor.Width = l_rect.Width - 4
                m_curEditor.Height = l_rect.Height - 4

            End If
        End If

    End Sub

#End Region

End Class
