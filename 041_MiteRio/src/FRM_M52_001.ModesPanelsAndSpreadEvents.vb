' Runs the list/detail screen for product registration on top of the spdMaster grid and the two
' panels pnl1 and pnlKobetu, switching which function-key buttons work according to a mode and the
' permission flags m_kengenAdd, m_kengenEdt, m_kengenDel and m_kengenHyj. ShowItiranPanel and
' ShowKobetuPanel swap the panels, set m_curTaisyo and call SubChangeMode, which records the mode
' in m_mode. Grid cell events keep m_curRow, m_curCol and the floating editor m_curEditor in step
' through ShowEditor, HideEditor and ResizeEditor. m_SpdMouseDownFlg carries state from MouseDown
' to the Enter handler. Clicking the button cells in columns 29 and 33 reruns SetSpdCellLock_ByVal
' for that row and marks the row changed.
Option Explicit On

Imports FarPoint.Win.Spread

Partial Friend Class FRM_M52_001
    Inherits FRM_COM01_001

    '********************************************************************************
    '　機能：商品登録
    '　引数：(INP)   
    '　戻値: 
    '　備考: 
    '********************************************************************************

#Region "メンバー変数、定数"

    ''入力データモード：非選択コンボボックス用定数

#End Region

#Region "コントロール"
#End Region

#Region "スプレッド制御メソッド"
    ''' <summary>
    ''' 指定範囲のセルに対し、編集可/不可設定する
    ''' </summary>
    ''' <param name="PI_FirstRow">IN:開始行</param>
    ''' <param name="PI_LastRow">IN:終了行</param>
    ''' <param name="PO_ErrMsg">OUT:異常時)エラーメッセージ</param>
    ''' <returns>0:正常、-255:異常</returns>
    Private Function SetSpdCellLock_ByVal(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim wrkSheet As FarPoint.Win.Spread.SheetView
        ' Starts at the failure code so that an exception anywhere leaves -255; only a loop that
        ' finishes sets 0.
        Dim rtn As Integer = -255
        Try
            '初期化
            PO_ErrMsg = ""
            ' The range is inclusive, so the loop visits both end rows; when PI_FirstRow is
            ' greater than PI_LastRow nothing runs and the result is still 0.
            For r As Integer = PI_FirstRow To PI_LastRow
                ' All locking applies only when gunyMIHARAI_OPTION is Ari; with any other option
                ' every row is left as it is and 0 is returned.
                If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                    ' A positive value in column 1 makes column 29 uneditable and locked. A value
                    ' CInt cannot convert throws, which jumps to Catch and leaves this row and any
                    ' later rows unprocessed.
                    If CInt(spdMaster.ActiveSheet.Cells(r, 1).Value) > 0 Then
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 29, SpdComm.genmCellState.UnEditable_Skip)
                        spdMaster.ActiveSheet.Cells(r, 29).Locked = True
                    End If

                    ' Column 29's value gates columns 30–33, and column 33's value then gates
                    ' 34–36. Example: 29 True and 33 False makes 30–33 editable and 34–36
                    ' uneditable. Columns 34–36 follow column 33's stored value even when the
                    ' branch below has just made column 33 uneditable.
                    If CBool(spdMaster.ActiveSheet.Cells(r, 29).Value) = True Then

                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 30, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 31, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 32, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 33, SpdComm.genmCellState.Editable_NoSkip)
                        ' Of columns 30–33, only column 33 also has its Locked flag set directly,
                        ' here and in the Else branch.
                        spdMaster.ActiveSheet.Cells(r, 33).Locked = False

                    Else
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 30, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 31, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 32, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 33, SpdComm.genmCellState.UnEditable_Skip)
                        spdMaster.ActiveSheet.Cells(r, 33).Locked = True
                    End If
                    If CBool(spdMaster.ActiveSheet.Cells(r, 33).Value) = True Then
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 34, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 35, SpdComm.genmCellState.Editable_NoSkip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 36, SpdComm.genmCellState.Editable_NoSkip)

                    Else
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 34, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 35, SpdComm.genmCellState.UnEditable_Skip)
                        SpdComm.SetCellState(spdMaster.ActiveSheet, r, 36, SpdComm.genmCellState.UnEditable_Skip)

                    End If
                End If

            Next

            rtn = 0

        Catch ex As Exception
            '(true)例外エラー時のコード（キャッチした例外を処理）
            Dim st As New StackTrace()
            ' GetFrame(0) of a StackTrace built inside this method is this method itself, so the
            ' message ends with this class and method name.
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        End Try

        ' The caller gets 0 on success or -255 with PO_ErrMsg filled.
        SetSpdCellLock_ByVal = rtn
    End Function
#End Region

#Region "コントロール制御メソッド"
    '画面モードを切り替える（モードによる利用可能ボタンの使い分け、コントロールの使用不可を設定する）
    ''' <summary>画面表示モード</summary>
    ''' <param name="PI_Mode">IN:表示モード</param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Both an unknown mode and an exception put text here, and the Finally block shows it only
        ' when it is non-empty.
        Dim ErrMsg As String = ""
        Try

            '引数のモードに合わせて画面の使用可／不可を設定する
            Select Case PI_Mode
                ' Hides both panels and disables F5–F11, so nothing can be pressed while the
                ' screen is in an error state.
                Case MyMode.InitErr
                    pnlKobetu.Visible = False
                    pnl1.Visible = False
                    '利用可能ボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' F6 and F8 are always usable here. btnHyoji and F10 follow m_kengenHyj, F11
                ' follows m_kengenAdd, and F5, F7 and F9 stay off until an edit occurs.
                Case MyMode.ItiranInit
                    btnF8.Text = "個別表示"

                    '一覧画面ST-0001_初期状態
                    '初期状態
                    If m_kengenHyj = True Then btnHyoji.Enabled = True Else btnHyoji.Enabled = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    If m_kengenHyj Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenAdd Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                ' Only ever turns F5 on. When F5 is already enabled nothing changes, so repeated
                ' change events cost nothing; with none of the add, edit or delete permissions it
                ' stays off.
                Case MyMode.ItiranChanged
                    If Not btnF5.Enabled Then
                        If m_kengenAdd Or m_kengenEdt Or m_kengenDel Then
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                        Else
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                        End If
                    End If

                ' Only F8 is enabled unconditionally, and F10 depends on m_kengenHyj.
                Case MyMode.KobetuInit
                    'タイトル：「個別」以外を表示している状態で個別ボタン押下された時
                    '個別初期化時に、タイトル：「個別」以外を表示している状態であればタイトルを切替る
                    btnF8.Text = "一覧表示"

                    '初期状態
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    '参照権限OFFの場合
                    If m_kengenHyj = True Then
                        '個別画面　ST-0014_検索
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)


                ' F5 depends on the add permission. The other keys match KobetuInit except that F6
                ' is enabled.
                Case MyMode.KobetuAdd
                    ''個別初期化時に追加権限がON：追加キー使用可 OFF:不可
                    If m_kengenAdd Then
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    '参照権限OFFの場合
                    If m_kengenHyj = True Then
                        '個別画面　ST-0014_検索
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' F9 follows the delete permission and F11 the add permission; F5 stays off until
                ' KobetuEditChanged.
                Case MyMode.KobetuEdit
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.CanUse)
                    If m_kengenDel Then
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    End If
                    '個別画面　ST-0014_検索
                    If m_kengenHyj Then
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    If m_kengenAdd Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    End If

                ' F5 is enabled only with edit permission and is never disabled in this case.
                Case MyMode.KobetuEditChanged
                    If Not btnF5.Enabled Then
                        If m_kengenEdt Then SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
                    End If

                ' The Select does not leave the Try, so m_mode is still set to the invalid value
                ' after this message is built.
                Case Else
                    ErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                             "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            'モード変更
            m_mode = PI_Mode

        Catch ex As Exception
            '(true)例外エラー時のコード（キャッチした例外を処理）
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally
            ' One message box serves both the invalid-mode and the exception paths.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "パネル表示処理"
    ''' <summary>
    ''' Clears and rebuilds the grid with one added row, shows pnl1 and ends in ItiranInit mode. It
    ''' returns 0 on success or -255.
    ''' </summary>
    Private Function ShowItiranPanel() As Integer
        Dim ErrMsg As String = ""
        Dim rtn As Integer = -255
        Try
            '初期化
            '入力判定用の区分は「一覧」「個別」区分
            m_curTaisyo = enmTaisyo.Itiran
            ' Disabling every key first means a failure part-way leaves the buttons off;
            ' ItiranInit at the end turns on the right ones.
            SubChangeMode(MyMode.InitErr)

            spdMaster.ActiveSheetIndex = 0
            radSearchNm.Checked = True
            txtJoken.Text = ""
            lblCurrentName.Text = ""
            ' Hides each in-grid editor so none is left floating over the emptied grid.
            txtItiranMstCd.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            cboItiranCombo.Visible = False
            cboItiranTaniNm.Visible = False
            txtItiranBugyoKmk.Visible = False
            txtItiranBugyoHjo.Visible = False
            txtItiranYayoiHjo.Visible = False
            txtItiranDaijinKmk.Visible = False
            txtItiranDaijinHjo.Visible = False
            ' Removes all rows before SpdAddRow appends the added row. A negative result from
            ' SpdAddRow exits with -255, leaves the mode as InitErr and shows no message, because
            ' ErrMsg stays empty.
            spdMaster.ActiveSheet.RowCount = 0

            '追加行
            If SpdAddRow() < 0 Then Exit Try

            ' Scrolls row 0 to the top-left first, then moves the active cell to column 2 with the
            ' nearest scroll position, so the grid's scroll bars can be used.
            spdMaster.ActiveSheet.SetActiveCell(0, 5)
            spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
            ''スクロールバーが操作できるようにセルアクティブ設定
            spdMaster.ActiveSheet.SetActiveCell(0, 2)
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            '2019.6.20 ADD
            m_curRow = -1

            ' Only the visible panel is docked Fill; the hidden one is set to None so the two
            ' never compete for the client area.
            pnl1.Dock = DockStyle.Fill
            pnl1.Visible = True
            pnlKobetu.Visible = False
            pnlKobetu.Dock = DockStyle.None
            Me.ActiveControl = txtJoken

            'ヘッダー部イベント：ST-0001_初期状態
            SubChangeMode(MyMode.ItiranInit)
            rtn = 0
        Catch ex As Exception
            '(true)例外エラー時のコード（キャッチした例外を処理）
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
            ' On an exception every key is disabled again and both panels are hidden.
            SubChangeMode(MyMode.InitErr)
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ShowItiranPanel = rtn
    End Function


    ''' <summary>
    ''' Shows pnlKobetu in KobetuInit mode. A non-blank PI_Cd is typed into txtCd and focus moves
    ''' on, as if the user had tabbed out of it.
    ''' </summary>
    Private Function ShowKobetuPanel(ByVal PI_Cd As String) As Integer
        Dim ErrMsg As String = ""
        Dim rtn As Integer = -255
        Try
            ' After trimming, a code of only spaces counts as empty and no code is entered.
            PI_Cd = Trim(PI_Cd)

            '入力判定用の区分は「一覧」「個別」区分
            m_curTaisyo = enmTaisyo.Kobetu
            Call KobetuInitContorl()
            ' Links txtNm1 to txtKm through the GrapeCity IME component so that the reading of the
            ' name is written into txtKm as Katakana.
            ImeComp.SetReadingStringOutput(txtNm1, New GrapeCity.Win.Editors.ReadingStringOutput(txtKm, GrapeCity.Win.Editors.ReadingStringOutputMode.Katakana))

            pnl1.Visible = False
            pnl1.Dock = DockStyle.None
            pnlKobetu.Dock = DockStyle.Fill
            pnlKobetu.Visible = True
            Me.ActiveControl = txtCd

            ' The mode is set before the code is filled in, so anything triggered by leaving txtCd
            ' starts from the KobetuInit button state.
            SubChangeMode(MyMode.KobetuInit)

            If PI_Cd <> "" Then
                txtCd.Text = PI_Cd
                ' Moves focus forward from txtCd to the next control in tab order.
                SelectNextControl(txtCd, True, True, True, True)

            End If

            rtn = 0
        Catch ex As Exception
            '(true)例外エラー時のコード（キャッチした例外を処理）
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
            SubChangeMode(MyMode.InitErr)
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ShowKobetuPanel = rtn
    End Function


#End Region

#Region "一覧部イベント ►コントロールイベント"
    'PG制御　一覧ヘッダー部イベント
    '一覧表示クリック時

    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        ' The whole list display is done by FncShowItiran.
        FncShowItiran()
    End Sub


    '''<summary>
    '''入力判定後分岐
    ''' 一覧を選択した場合（ダブルクリック、エンターキー、マウス右クリックメニュー）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtItiranCd_DoubleClick(sender As Object, e As EventArgs) Handles txtItiranCd.DoubleClick

        SubF8Syori()

    End Sub

    ''' <summary>
    ''' 一覧を選択した場合（ダブルクリック、エンターキー、マウス右クリックメニュー）
    ''' スプレッドダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdMaster.CellDoubleClick
        ' Only a double-click in column 3 acts; double-clicks in other columns are ignored.
        If e.Column = 3 Then

            SubF8Syori()
        End If

    End Sub


#End Region

#Region "スプレッドイベント ►一覧"
    Private Sub spdMaster_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spdMaster.ButtonClicked
        Dim ErrMsg As String = ""
        Select Case e.Column
            ' The column 2 button marks the row as changed through SetLineBackColor and may enable
            ' F5.
            Case 2
                ''科目選択ボタンが押されたとき
                ''行背景色変更
                SetLineBackColor(e.Row)
                SubChangeMode(MyMode.ItiranChanged)
            ' Columns 29 and 33 gate other columns in SetSpdCellLock_ByVal, so the lock pass is
            ' rerun for this row alone. Then the row header is coloured and m_chgCol is set to "1"
            ' to flag the row as changed.
            Case 29, 33
                ''買掛先選択ボタン・単価指示書・サンプル種の直近購入単価が押されたとき

                SetSpdCellLock_ByVal(e.Row, e.Row, ErrMsg)
                spdMaster.ActiveSheet.RowHeader.Rows(e.Row).BackColor = gcolorChangeRow
                spdMaster.ActiveSheet.Cells(e.Row, m_chgCol).Value = "1"
                ''行背景色変更
                SubChangeMode(MyMode.ItiranChanged)
        End Select
    End Sub


    ''' <summary>
    ''' A column width change moves the cell under the editor, so the editor is placed again.
    ''' </summary>
    Private Sub spdMaster_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged
        'スプレッドのサイズを変更した際に、フォーカスのあるエディタを再配置
        ResizeEditor()
    End Sub

    ''' <summary>
    ''' A row height change moves the editor's cell in the same way.
    ''' </summary>
    Private Sub spdMaster_RowHeightChanged(sender As Object, e As RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged
        'スプレッドのサイズを変更した際に、フォーカスのあるエディタを再配置
        ResizeEditor()
    End Sub


    ''' <summary>
    ''' When the grid gets focus without a preceding MouseDown, as with Tab, focus goes on to the
    ''' current editor if it is visible and enabled. After a mouse click the grid keeps focus, and
    ''' the flag is then cleared for the next entry.
    ''' </summary>
    Private Sub spdMaster_Enter(sender As Object, e As EventArgs) Handles spdMaster.Enter
        'マウスを使ってスプレッドのセルフォーカスを設定可能にする。
        '但し、マウスで選択したセル以外のセルにフォーカスを移動することはできない。
        '(キーボードで移動、マウス移動でコントロールからコントロールの間のイベントで
        '使用できないので対応しない）
        If m_SpdMouseDownFlg = False Then
            If Not m_curEditor Is Nothing AndAlso m_curEditor.Visible AndAlso
                m_curEditor.Enabled Then
                Me.ActiveControl = m_curEditor
            End If
        End If
        m_SpdMouseDownFlg = False
        'スプレッドへフォーカスが移ってきた時点(TABキーでの移動を検知した場合も含む)で保持している行列位置の説明を入力支援文字に表示
        ShowSetumei(m_curRow, m_curCol)
    End Sub

    ''' <summary>
    ''' ShowEditor normally records e.Row in m_curRow already, so this SetCurrentName runs only when
    ''' ShowEditor returned before doing so.
    ''' </summary>
    Private Sub spdMaster_EnterCell(sender As Object, e As EnterCellEventArgs) Handles spdMaster.EnterCell
        '一覧スプレッドセルイベント
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column)
        If m_curRow <> e.Row Then
            SetCurrentName(e.Row)
        End If
    End Sub

    Private Sub spdMaster_KeyDown(sender As Object, e As KeyEventArgs) Handles spdMaster.KeyDown
        ' All key handling for the grid is done by FncItiranKeyDown.
        FncItiranKeyDown(sender, e)
    End Sub


    Private Sub spdMaster_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spdMaster.LeaveCell
        m_SpdMouseDownFlg = False
        ' The editor is hidden every time the active cell leaves, and ShowEditor builds a new one
        ' for the cell that is entered.
        HideEditor(True)
    End Sub

    Private Sub spdMaster_LeftChange(sender As Object, e As LeftChangeEventArgs) Handles spdMaster.LeftChange
        If Not m_curEditor Is Nothing Then
            ' Frozen columns do not scroll sideways, so an editor over one of them needs no move.
            If m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If
    End Sub

    Private Sub spdMaster_MouseDown(sender As Object, e As MouseEventArgs) Handles spdMaster.MouseDown
        ' Read and cleared by spdMaster_Enter to tell mouse focus from keyboard focus.
        m_SpdMouseDownFlg = True
    End Sub

    Private Sub spdMaster_TopChange(sender As Object, e As TopChangeEventArgs) Handles spdMaster.TopChange
        If Not m_curEditor Is Nothing Then
            ' Frozen rows do not scroll vertically, so an editor over one of them needs no move.
            If m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
                ResizeEditor()
            End If
        End If
    End Sub

#End Region

#Region "一覧エディタ制御関連"

    ''' <summary>
    ''' Chooses, fills and places an editor control over the given cell, subject to row state and
    ''' permissions. Every exit, including Exit Sub inside the Try, passes through Finally, which
    ''' gives focus to m_curEditor or otherwise to spdMaster.
    ''' </summary>
    Private Sub ShowEditor(ByVal PI_Row As Integer, PI_Col As Integer)
        Dim ErrMsg As String = ""
        Dim wrkRect As Rectangle
        Try

            'スプレッドの範囲外の場合表示しない
            If PI_Row < 0 Or
                PI_Row >= spdMaster.ActiveSheet.RowCount Or
                PI_Col < 0 Or
                PI_Col >= spdMaster.ActiveSheet.ColumnCount Then
                ' This leaves before m_curEditor is cleared, so Finally gives focus back to the
                ' previous editor if there is one.
                Exit Sub
            End If

            'スプレッドの行が変わっていれば名称を更新
            If m_curRow <> PI_Row Then
                SetCurrentName(PI_Row)
            End If

            '列または行が移った場合説明表示を更新
            If Not (m_curCol = PI_Col And m_curRow = PI_Row) Then
                ' The stored position changes only when the row or column differs, so ShowSetumei
                ' is not rerun for the same cell.
                m_curCol = PI_Col
                m_curRow = PI_Row
                ''説明表示は行選択時じゃなく列状態で更新
                ShowSetumei(PI_Row, PI_Col)
            End If

            'エディタを再設定
            m_curEditor = Nothing

            ' 回転対応 2016/09/14
            spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            ' Scrolls the cell into view before its rectangle is measured further down.
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            '明細追加状態によってエディタの種類が変わる
            '２）	行追加状態（全項目入力可能）
            '    ①	PF5を押された場合に画面上に追加行として空行がセットされる
            '			・	追加行の状態にする
            '			・	追加行のデータ項目を初期化する
            '３】行変更状態（キー項目以外入力可能）
            If spdMaster.ActiveSheet.Cells(PI_Row, m_trkCol).Text = "" Then
                ' Empty text in m_trkCol marks a new row, which needs add permission. An existing
                ' row needs edit permission and never gets an editor in the m_cdCol column. These
                ' exits leave m_curEditor as Nothing, so the grid keeps focus.
                If Not m_kengenAdd Then Exit Sub
            Else
                If Not m_kengenEdt Then Exit Sub
                If PI_Col = m_cdCol Then Exit Sub
            End If

            'F1エディタを作成
            Call SetEditor()
            ' SetEditor leaves m_curEditor as Nothing for cells that get no editor.
            If m_curEditor Is Nothing Then
                Exit Sub
            Else
                ' Combo boxes get no value here, except cboItiranTaniNm just below. A GcNumber
                ' gets the cell value through CDec: an empty cell becomes 0 and non-numeric text
                ' throws into Catch.
                If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcComboBox Then
                Else
                    If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                        'gcNumber数値型は数値で反映

                        CType(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)
                    Else
                        'gcNumber数値型以外は文字列で反映
                        m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text

                    End If

                End If

                ' cboItiranTaniNm is the one combo box whose text is copied from the cell.
                If m_curEditor.Name = "cboItiranTaniNm" Then
                    m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
                End If
            End If

            '위치조정
            wrkRect = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, PI_Row, PI_Col)
            ' Insets the editor 2 pixels on each side; a 100×20 cell at (50,30) gives an editor at
            ' (52,32) sized 96×16.
            m_curEditor.Top = wrkRect.Top + 2
            m_curEditor.Left = wrkRect.Left + 2
            m_curEditor.Width = wrkRect.Width - 4
            m_curEditor.Height = wrkRect.Height - 4

            'F2エディタ表示
            m_curEditor.BringToFront()
            ' BringToFront keeps the editor drawn above the grid before it takes focus.
            m_curEditor.Show()
            Me.ActiveControl = m_curEditor

        Catch ex As Exception
            '(true)例外エラー時のコード（キャッチした例外を処理）
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name
        Finally

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Also runs after an exception, so focus always ends on the editor or on the grid.
            If Not m_curEditor Is Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Moves the editor to the stored m_curRow and m_curCol cell after a scroll or resize.
    ''' </summary>
    Private Sub ResizeEditor()
        Dim wrkRect As Rectangle
        wrkRect = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)
        ' A cell rectangle with Left or Top at or below zero counts as scrolled out of view, so
        ' the editor is hidden instead of being drawn there.
        If wrkRect.Left <= 0 Or wrkRect.Top <= 0 Then
            HideEditor(True)
            Exit Sub
        End If

        If m_curEditor Is Nothing Then
            ' When no editor exists, such as after HideEditor, ShowEditor builds one again for the
            ' stored cell, with its permission checks.
            ShowEditor(m_curRow, m_curCol)
        Else
            m_curEditor.Top = wrkRect.Top + 2
            m_curEditor.Left = wrkRect.Left + 2
            m_curEditor.Width = wrkRect.Width - 4
            ' Uses the same 2-pixel inset as ShowEditor so the editor stays in the same place
            ' relative to its cell.
            Me.m_curEditor.Height = wrkRect.Height - 4
        End If
    End Sub

#End Region

End Class
