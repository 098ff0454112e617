' Keeps two Spread grids and a floating editor in step on this form. When the form closes it logs
' the exit and saves the window state and geometry to the program's ini file. SetSpdDefine and
' SetSpdDefineSpdHyoji give spdMain and spdHyoji single-cell selection, a shared text style and
' eight columns, some of them hidden. SetSpdCellLock locks most columns of a row range in spdMain.
' SubChangeMode switches the panel and function buttons for each mode. The spdMain event handlers
' share m_curRow, m_curCol, m_curEditor and m_SpdMouseDownFlg to place an editor control over the
' active cell and keep it aligned as the grid scrolls or resizes.
Partial Public Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001


#Region "イベント"
    Private Sub FRM_M32_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The operation log entry is written before the geometry is saved.
        FK01_WriteOpeLog("終了", "")

        'フォームサイズ設定
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        ' Each value is read at close time, so a maximized window stores its maximized size next
        ' to the saved WindowState.
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Call Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))


    End Sub
#End Region

#Region "SPD 初期設定"
    ''' <summary>
    ''' Spread Sheet の初期設定
    ''' </summary>
    ''' <returns>0:正常
    '''         非0:異常
    ''' </returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefine() As Integer
        ' strBuf holds two kinds of message: any error text AddNamedStyle_Text leaves in it and
        ' the exception text from Catch. Finally shows it whenever it is not empty.
        Dim strBuf As String = ""
        ' -255 is returned unless every step finishes, including when an early Exit Try leaves the
        ' block.
        Dim intRtn As Integer = -255

        Try
            With spdMain
                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
                Call SetFocusIndicator(spdMain)
                Call ChangeInputmap(spdMain)

                ' 行列選択をしちゃダメ！
                spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
                ' The sheet uses R1C1 reference style instead of A1 letters, and the selection
                ' below is limited to one cell at a time.
                spdMain.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                With spdMain.ActiveSheet.Models.Selection
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                End With

                spdMain.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                '           NamedStyleの設定
                'テキスト
                If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strBuf, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                    ' If the style cannot be created, the rest of the setup is skipped and the
                    ' method returns -255.
                    Exit Try
                End If

                With spdMain.ActiveSheet
                    ' This range uses the row and column counts as they stand now, before
                    ' ColumnCount is set to 8 below.
                    .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                    '           表示列数設定
                    .ColumnCount = 8        'アクティブシートの表示マスす数（列数）

                    '// 列の表示・非表示設定
                    .Columns(0).Visible = False
                    ' After this block only columns 1 and 3 of spdMain remain visible. Columns 0,
                    ' 2, 4, 5, 6 and 7 are hidden.
                    .Columns(2).Visible = False
                    .Columns(4).Visible = False
                    .Columns(6).Visible = False
                    .Columns(7).Visible = False

                    .Columns(5).Visible = False
                End With
                ' Success is set only after every statement above has run without throwing.
                intRtn = 0

            End With

        Catch objException As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message names this
            ' class and method.
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            strBuf = objException.Message & ControlChars.CrLf & ControlChars.CrLf &
                objStackTrace.GetMethod().ReflectedType.ToString & ControlChars.CrLf & objStackTrace.GetMethod().Name

        Finally
            ' Both a failed style setup and an exception end with this warning box.
            If strBuf <> "" Then
                Call MessageBox.Show(strBuf, "運用設定", MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Spread Sheet の初期設定.
    ''' </summary>
    ''' <returns>0:正常
    '''         非0:異常
    ''' </returns>
    ''' <remarks></remarks>
    Private Function SetSpdDefineSpdHyoji() As Integer
        ' The steps match SetSpdDefine but apply to spdHyoji. The one difference is that column 5
        ' stays visible, so columns 1, 3 and 5 are shown.
        Dim strBuf As String = ""
        Dim intRtn As Integer = -255

        Try
            With spdHyoji
                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
                Call SetFocusIndicator(spdHyoji)
                Call ChangeInputmap(spdHyoji)

                ' 行列選択をしちゃダメ！
                spdHyoji.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
                spdHyoji.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                With spdHyoji.ActiveSheet.Models.Selection
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                    .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                End With

                spdHyoji.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                '           NamedStyleの設定
                'テキスト
                If AddNamedStyle_Text(spdHyoji, C_STYLENAME_TEXT, strBuf, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                    Exit Try
                End If

                With spdHyoji.ActiveSheet
                    .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                    '           表示列数設定
                    .ColumnCount = 8        'アクティブシートの表示マスす数（列数）

                    '// 列の表示・非表示設定
                    .Columns(0).Visible = False
                    ' Column 5 is not hidden here, unlike in spdMain.
                    .Columns(2).Visible = False
                    .Columns(4).Visible = False
                    .Columns(6).Visible = False
                    .Columns(7).Visible = False

                End With
                intRtn = 0

            End With

        Catch objException As Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            strBuf = objException.Message & ControlChars.CrLf & ControlChars.CrLf &
                objStackTrace.GetMethod().ReflectedType.ToString & ControlChars.CrLf & objStackTrace.GetMethod().Name

        Finally
            If strBuf <> "" Then
                Call MessageBox.Show(strBuf, "運用設定", MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function

    '*****************************************************************************************
    '（機能）入力系統一覧（結果）に対してのセルロックの設定
    '
    '（引数）　PI_FirstRow ： 対象データの先頭行インデックス
    '        ： PI_LastRow  ： 対象データの最終行インデックス
    '
    '（戻値）      0  ： 正常終了
    '          Else ： 異常終了
    '*****************************************************************************************
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer,
                                     ByRef PO_ErrMsg As String) As Integer

        ' -255 is returned on any exception, and PO_ErrMsg then carries the text.
        Dim FuncRtn As Integer = -255    ' ファンクションリターン

        Dim pCol_s As Integer
        Dim pCol_l As Integer

        Try
            '初期化
            PO_ErrMsg = ""

            With spdMain
                ' The whole row range is made editable first, and the later calls lock parts of
                ' it. Running them in the reverse order would unlock the locked columns.
                SetCellState(.ActiveSheet, PI_FirstRow, 0, PI_LastRow, spdMain.ActiveSheet.ColumnCount - 1, genmCellState.Editable_NoSkip)
            End With

            '0～2列目データは入力禁止
            pCol_s = 0
            ' With eight columns, locking columns 0–2 and 4–7 leaves only column 3 editable. For
            ' rows 0 to 9 that means only cells (0,3) through (9,3) accept input.
            pCol_l = 2
            With spdMain
                SetCellState(.ActiveSheet, PI_FirstRow, pCol_s, PI_LastRow, pCol_l, genmCellState.UnEditable_Skip)
            End With

            '4～7列目データは入力禁止
            pCol_s = 4
            pCol_l = 7
            With spdMain
                SetCellState(.ActiveSheet, PI_FirstRow, pCol_s, PI_LastRow, pCol_l, genmCellState.UnEditable_Skip)
            End With

            FuncRtn = 0
        Catch ex As Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            ' The error is returned in PO_ErrMsg rather than shown here, so the caller has to
            ' display it.
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & objStackTrace.GetMethod().ReflectedType.ToString & ControlChars.CrLf & objStackTrace.GetMethod().Name
        End Try

        Return FuncRtn

    End Function

#End Region

#Region "ボタンファンクション"
    ''' <summary>
    ''' MyMode.InitErr hides the input panel and disables F5 to F11. MyMode.Init shows the panel,
    ''' sets the buttons and selects the first radio button.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strMsg As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr     '画面初期化エラー
                    '// 入力欄非表示
                    pnl1.Visible = False

                    '処理ボタン設定
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)     'F5
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)     'F6
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)     'F7
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)     'F8
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)     'F9
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)    'F10
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)    'F11


                Case MyMode.Init    '初期状態
                    '// 入力欄表示
                    pnl1.Visible = True

                    ' m_kengenUpd decides whether F5 is enabled. F6 is always enabled in this
                    ' mode.
                    If m_kengenUpd = True Then
                        Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)       'F5
                    Else
                        Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)     'F5
                    End If

                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)       'F6

                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)     'F7
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)     'F8
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)     'F9

                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)    'F10
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)    'F11


                    '日付
                    RadioButton1.Checked = True

                ' An unknown mode produces a warning but does not throw.
                Case Else
                    strMsg = "入力パラメータが不正です。" & vbCrLf &
                            "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            ' m_mode is assigned after the Select, so even an unrecognised mode is stored.
            m_mode = PI_Mode

        Catch objException As Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            strMsg = objException.Message & ControlChars.CrLf & ControlChars.CrLf &
            objStackTrace.GetMethod().ReflectedType.ToString & ControlChars.CrLf & objStackTrace.GetMethod().Name
        Finally
            If strMsg <> "" Then
                Call MessageBox.Show(strMsg, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

#Region "スプレッドイベント"
    Private Sub spdMain_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMain.ColumnWidthChanged
        ' A column width change moves the cell, so the editor is fitted to it again.
        ResizeEditor()
    End Sub

    Private Sub spdMain_RowHeightChanged(sender As Object, e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMain.RowHeightChanged
        ResizeEditor()
    End Sub

    Private Sub spdMain_Enter(sender As Object, e As EventArgs) Handles spdMain.Enter
        ' Focus is passed to the visible editor only when the grid was entered without a mouse
        ' press, such as by Tab. A click is left to the cell events.
        If m_SpdMouseDownFlg = False AndAlso m_curEditor IsNot Nothing AndAlso m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
            Me.ActiveControl = m_curEditor
        End If

        ' The flag is cleared so that the next keyboard entry is not treated as a mouse entry.
        m_SpdMouseDownFlg = False

        ' The help text for the current cell is refreshed every time the grid gains focus.
        Call ShowSetumei(m_curRow, m_curCol)

    End Sub

    Private Sub spdMain_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMain.EnterCell
        m_SpdMouseDownFlg = False

        ShowEditor(e.Row, e.Column)
    End Sub

    Private Sub spdMain_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMain.KeyDown
        Call FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spdMain_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMain.LeaveCell
        m_SpdMouseDownFlg = False
        ' The editor is hidden whenever the active cell changes, and EnterCell then shows it for
        ' the new cell.
        HideEditor(True)
    End Sub

    Private Sub spdMain_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMain.LeftChange
        'フリーズ領域は処理しない
        If m_curEditor IsNot Nothing AndAlso
           m_curCol >= spdMain.ActiveSheet.FrozenColumnCount Then
            ResizeEditor()
        End If
    End Sub

    Private Sub spdMain_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMain.MouseDown
        ' The flag is read by spdMain_Enter to tell a click apart from keyboard focus.
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spdMain_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMain.TopChange
        ' This follows the same rule for vertical scrolling: an editor over a frozen row is not
        ' moved.
        If m_curEditor IsNot Nothing AndAlso
           m_curRow >= spdMain.ActiveSheet.FrozenRowCount Then
            ResizeEditor()
        End If
    End Sub

    ''' <summary>
    ''' ShowEditor activates the cell, asks SetEditor to choose an editor in m_curEditor, copies the
    ''' cell's value into it and lays it over the cell. Finally always moves focus to the editor, or
    ''' to the grid if there is none.
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim strMSG As String = ""

        Try
            ' If the cell is out of range, the method exits, and Finally still moves focus.
            If (PI_Row < 0 Or spdMain.ActiveSheet.RowCount <= PI_Row) Or
               (PI_Col < 0 Or spdMain.ActiveSheet.ColumnCount <= PI_Col) Then
                Exit Try
            End If

            ' The help text is refreshed only when the target cell differs from the last one,
            ' which avoids repeats when the same cell is shown again.
            If m_curCol = PI_Col And m_curRow = PI_Row Then
            Else
                m_curCol = PI_Col
                m_curRow = PI_Row
                Call ShowSetumei(PI_Row, PI_Col)
            End If

            ' m_curEditor is cleared so that SetEditor decides afresh. If it leaves it as Nothing,
            ' the grid itself keeps focus.
            m_curEditor = Nothing

            spdMain.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            Call SetEditor()

            If m_curEditor Is Nothing Then Exit Try


            ' A combo box gets no value from the cell here.
            If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then
            ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                ' An empty cell converts to 0 through CDec. Non-numeric text throws, and the Catch
                ' shows the message.
                CType(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime Then
                ' Slashes are removed from the displayed text before it is given to the date
                ' editor.
                m_curEditor.Text = Replace(spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Text, "/", "")
            Else
                m_curEditor.Text = spdMain.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' The editor is inset 4 pixels at the top-left and shrunk by 4. For a cell with Left
            ' 100 and Width 60, the editor gets Left 104 and Width 56, so its right edge stays at
            ' 160.
            Dim pb_WkRect As System.Drawing.Rectangle = SpdComm.GetCellRectangle(spdMain, spdMain.ActiveSheet, PI_Row, PI_Col)
            m_curEditor.Top = pb_WkRect.Top + 4
            m_curEditor.Left = pb_WkRect.Left + 4
            m_curEditor.Width = pb_WkRect.Width - 4
            m_curEditor.Height = pb_WkRect.Height - 4

            m_curEditor.BringToFront()
            m_curEditor.Show()

            Me.ActiveControl = m_curEditor

        Catch objException As Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            strMSG = objException.Message & ControlChars.CrLf & ControlChars.CrLf & objStackTrace.GetMethod().ReflectedType.ToString & ControlChars.CrLf & objStackTrace.GetMethod().Name

        Finally
            If strMSG <> "" Then
                Call MessageBox.Show(strMSG, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMain
            End If
        End Try
    End Sub
    Private Sub ResizeEditor()

        Dim WkRect As System.Drawing.Rectangle = SpdComm.GetCellRectangle(spdMain, spdMain.ActiveSheet, m_curRow, m_curCol)
        ' A rectangle whose left or top is 0 or less is treated as scrolled out of view, so the
        ' editor is hidden.
        If WkRect.Left <= 0 Or WkRect.Top <= 0 Then Call HideEditor(True) : Exit Sub '表示外はエディタ不要

        ' If no editor exists, ShowEditor rebuilds and places one instead of only resizing it.
        If m_curEditor Is Nothing Then Call ShowEditor(m_curRow, m_curCol) : Exit Sub

        m_curEditor.Top = WkRect.Top + 4
        m_curEditor.Left = WkRect.Left + 4
        m_curEditor.Width = WkRect.Width - 4
        m_curEditor.Height = WkRect.Height - 4
    End Sub
#End Region

End Class
