''' <summary>
''' Shows the recorded history for the code typed or looked up in txtCd, one history entry at a
''' time, in a vertical field grid. ShowData fetches a DataSet through MDL_MR52_001.GetData, caches
''' its Main and Sub tables and hands off to MoveRecord. The Prev and After buttons call MoveRecord
''' again to step through Main rows via m_rowIdx. Each grid row names its source column in the
''' hidden FieldNm cell, and LOG_FL decides whether one value column or a before/after pair is
''' shown. Window bounds and column widths are saved on closing and restored on load through an ini
''' file.
''' </summary>
Public Class FRM_MR52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Screen states passed to SubChangeMode: InitErr hides the work panel, Init waits for a code
    ''' with the grid hidden, and Show reveals the grid.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Show = 2
    End Enum

    ''' <summary>
    ''' Column indexes of spd1_Sheet1. FieldNm holds the DataRow column name each grid row reads and
    ''' FieldKm its caption; SetSpdDefine copies FieldKm to the row headers and then hides both
    ''' columns. MainVal shows the selected history row and AftVal the after-change values of an
    ''' update.
    ''' </summary>
    Private Enum enmCol
        FieldNm = 0
        FieldKm = 1
        MainVal = 2
        AftVal = 3
        Setumei = 4
    End Enum

    ''' <summary>
    ''' Navigation targets for MoveRecord; any value other than PrevRec, NextRec and TopRec falls to
    ''' its last-record branch.
    ''' </summary>
    Private Enum enmRec
        TopRec = 0
        EndRec = 1
        PrevRec = 2
        NextRec = 3
    End Enum


    ''' <summary>
    ''' Names under which SetSpdDefine registers its text and numeric cell styles on spd1.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"                                     'テキストスタイル名
    Private Const C_STYLENAME_INTEGER As String = "styNum"                                   '数値型スタイル名
    ''' <summary>
    ''' Passed to MDL_MR52_001.GetData on each lookup; ShowData then reads Tables(0), "Main" and
    ''' "Sub" from it.
    ''' </summary>
    Private m_ds As New DataSet
    ''' <summary>
    ''' Zero-based index into m_dtMain of the row on screen; MoveRecord is its only writer and keeps
    ''' it between 0 and Rows.Count - 1.
    ''' </summary>
    Private m_rowIdx As Integer                            '一覧表示行
    ''' <summary>
    ''' One row per history entry; MoveRecord treats the row at the previous index as the earlier
    ''' state when it highlights differences.
    ''' </summary>
    Private m_dtMain As DataTable                          'メインデータ格納
    ''' <summary>
    ''' Rows holding the after-change state of an update, found by matching their CNTER to a Main
    ''' row's NEW_CNTER.
    ''' </summary>
    Private m_dtSub As DataTable                           '変更履歴データ格納
    ''' <summary>
    ''' Last mode passed to SubChangeMode.
    ''' </summary>
    Private m_mode As MyMode                                        '画面モード

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim strErrMsg As String = ""

        ' Layout and grid definition run here, before Load; an exception is shown in a message and
        ' DialogResult is set to Abort.
        Try
            Me.Text = lblFrmTitle.Text

            '画面部品の初期化--------------------------------------------------------------------
            '画面サイズ、位置決定
            Me.pnlFoot.SendToBack()           'フッターを最背面へ
            ' For docked controls WinForms lays out from the back of the z-order, so the footer
            ' and title claim their edges before pnl1 fills the remaining area.
            Me.pnlTitle.SendToBack()

            pnl1.Dock = DockStyle.Fill

            'スプレッド形状設定--------------------------------------------------------------------
            Me.spd1.Dock = DockStyle.Fill
            ' A non-zero result means SetSpdDefine has already shown its own message; the text
            ' resets and initial active cell below are then skipped.
            If SetSpdDefine() <> 0 Then Exit Sub
            '--------------------------------------------------------------------------------------

            '画面内テキスト初期化
            Me.txtCd.Text = ""
            Me.lblLogFl.Text = ""
            Me.lblInpman.Text = ""
            Me.txtUpdTime.Text = ""
            ' Same index/total layout MoveRecord writes, each number padded to three characters.
            Me.lblCounter.Text = "  0/  0"
            Me.btnAfter.Enabled = False
            Me.btnPrev.Enabled = False

            '最初のアクティブコントロールを設定
            spd1_Sheet1.SetActiveCell(0, enmCol.MainVal)
            ' Makes row 0 of the value column current and scrolls it into view so the grid opens
            ' at its top.
            spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    Private Sub FRM_MR52_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""
        Dim strVal As String = ""

        Try
            ' A negative result stops loading before shortcuts and the saved layout are applied;
            ' the Finally still shows any message FK01_UpdateActivePG put in strErrMsg.
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then Exit Sub

            Call CtlDef.SetShortcuts(Me, Me.GcShortcut1, New String() {"txtCd"}, True)

            'Form画面状態復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strVal) = 0 And strVal <> "" Then
                ' Everything restored here depends on a WindowState entry existing. It is compared
                ' with CStr of the enum, which is its numeric text: a maximized state skips size
                ' and position, a minimized one leaves state, size and position untouched, and any
                ' other state restores each of width, height, top and left that is present.
                If strVal = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strVal <> CStr(FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strVal) = 0 And strVal <> "" Then Me.Width = CInt(strVal)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strVal) = 0 And strVal <> "" Then Me.Height = CInt(strVal)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strVal) = 0 And strVal <> "" Then Me.Top = CInt(strVal)
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strVal) = 0 And strVal <> "" Then Me.Left = CInt(strVal)
                End If
                '列幅状態復元
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", strVal) = 0 And strVal <> "" Then spd1_Sheet1.Columns(enmCol.MainVal).Width = CInt(strVal)
                ' Column widths for MainVal, AftVal and Setumei are restored whatever the saved
                ' window state, using the three keys FormClosing writes.
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", strVal) = 0 And strVal <> "" Then spd1_Sheet1.Columns(enmCol.AftVal).Width = CInt(strVal)
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", strVal) = 0 And strVal <> "" Then spd1_Sheet1.Columns(enmCol.Setumei).Width = CInt(strVal)
            End If

            'フォームを初期モードへ
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub FRM_MR52_001_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Logs the close and saves the keys Load reads. Bounds are saved even when the window is
        ' maximized or minimized, and Load applies them only when the saved state is neither.
        FK01.FK01_WriteOpeLog("終了", "")
        'Form画面状態退避
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
        '列幅状態退避
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthMain", spd1_Sheet1.Columns(enmCol.MainVal).Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSub", spd1_Sheet1.Columns(enmCol.AftVal).Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ColWidthSetumei", spd1_Sheet1.Columns(enmCol.Setumei).Width)
    End Sub

    Private Sub FRM_MR52_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'Enterで項目移動
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False Then     '選択リスト表示中はキャンセル
            ' Keys are ignored while the form is disabled, as it is between FncShowItiran and the
            ' end of loading.
            If Me.Enabled = False Then Exit Sub
            Select Case e.KeyCode
                Case Keys.Enter
                    Dim strActiveCtl As String = Me.ActiveControl.Name
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Configures spd1 once, from the constructor: single-cell selection, named styles, row headers
    ''' and which design-time rows are hidden. Returns 0 on success and -255 otherwise; a failed
    ''' style registration jumps to PROC_EXIT, and the Finally still runs and shows the message the
    ''' helper returned in strErrMsg.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim strErrMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never

            SpdComm.SetFocusIndicator(spd1)                  'Focusインジケーター表示
            SpdComm.ChangeInputmap(spd1)
            spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            spd1.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            spd1.TextTipPolicy = FarPoint.Win.Spread.TextTipPolicy.Floating

            '選択状態を設定
            Dim cmSelect = spd1.ActiveSheet.Models.Selection
            cmSelect.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single 'セルを１つだけ選択出来ます。
            cmSelect.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell

            '操作モード設定
            spd1.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, strErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then GoTo PROC_EXIT
            '数値形式スタイル追加
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, 0, 999999999, True, strErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then GoTo PROC_EXIT

            '縦見出し用フィールド名設定
            With spd1_Sheet1
                ' Row headers show each row's FieldKm caption, which is why that caption column
                ' can be hidden just below.
                For i As Integer = 0 To .RowCount - 1
                    .RowHeader.Cells(i, 0).Text = .Cells(i, enmCol.FieldKm).Text
                Next
            End With
            '0・1列目非表示
            spd1_Sheet1.Columns(enmCol.FieldNm).Visible = False
            spd1_Sheet1.Columns(enmCol.FieldKm).Visible = False

            ' Setumei is only shaded with the locked colour here; nothing in this method sets its
            ' Locked flag.
            spd1_Sheet1.Columns(enmCol.Setumei).BackColor = CtlDef.lockedBackColor  'ロックされているセルは色変える

            ' Rows are hidden by their FieldNm. When gunyMIHARAI_OPTION is not Ari, SYOKEIHI_FL
            ' and all BUGYO_, YAYOI_ and DAIJIN_ rows go. Otherwise only the two groups not
            ' matching gunyKAIKEI_SOFT are hidden: with Yayoi, the six BUGYO_ and DAIJIN_ rows are
            ' hidden and the YAYOI_ rows stay. A gunyKAIKEI_SOFT outside the three cases hides
            ' nothing. Hidden rows are still filled by MoveRecord.
            If FK01.gunyMIHARAI_OPTION <> FKDef.genmMiharaiOption.Ari Then
                For i = 0 To spd1_Sheet1.Rows.Count - 1
                    If spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "SYOKEIHI_FL" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_KMK" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO_FL" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_KMK" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO_FL" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_KMK" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO_FL" OrElse
                        spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO" Then

                        spd1_Sheet1.Rows(i).Visible = False
                    End If
                Next
            Else
                Select Case (FK01.gunyKAIKEI_SOFT)
                    Case FKDef.genmKaikeiSoft.Bugyo_i
                        For i = 0 To spd1_Sheet1.Rows.Count - 1
                            If spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO" Then

                                spd1_Sheet1.Rows(i).Visible = False
                            End If
                        Next
                    Case FKDef.genmKaikeiSoft.Yayoi
                        For i = 0 To spd1_Sheet1.Rows.Count - 1
                            If spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "DAIJIN_KARI_HJO" Then

                                spd1_Sheet1.Rows(i).Visible = False
                            End If
                        Next
                    Case FKDef.genmKaikeiSoft.Daijin
                        For i = 0 To spd1_Sheet1.Rows.Count - 1
                            If spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "BUGYO_KARI_HJO" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_KMK" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO_FL" OrElse
                                spd1_Sheet1.Cells(i, enmCol.FieldNm).Text = "YAYOI_KARI_HJO" Then
                                spd1_Sheet1.Rows(i).Visible = False
                            End If
                        Next
                End Select
            End If
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
PROC_EXIT:
        Return intRtn

    End Function

    ''' <summary>
    ''' Sets panels, grid visibility and the F5 to F11 function buttons for a MyMode value and
    ''' records it in m_mode. Init and InitErr both put F5 to F11 out of use; Show only reveals the
    ''' grid and leaves the buttons as they are.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""

        Try
            Select Case PI_Mode
            '初期エラー
                Case MyMode.InitErr
                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    '初期表示
                Case MyMode.Init
                    pnl1.Visible = True
                    pnlHd.Visible = True

                    ' The grid stays hidden until MoveRecord has filled it and switches to Show.
                    spd1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = txtCd
                Case MyMode.Show
                    spd1.Visible = True

                Case Else
                    ' An unknown value only produces a message; m_mode is still assigned below.
                    strErrMsg = "入力パラメータが不正です。PI_Mode = " & PI_Mode
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Disables the form, sets a wait cursor and starts the progress animation, then starts
    ''' bgWorkerHyoji asynchronously. On success these are left as set, since this method does not
    ''' undo them. Only an exception restores them here and drops the screen to InitErr. Returns 0
    ''' once the worker has been started and -255 on failure.
    ''' </summary>
    Private Function FncShowItiran() As Integer
        Dim strErrMsg As String = ""
        Dim intRtn As Integer = -255

        Try

            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()      '動画表示

            'グリッドクリア
            spd1_Sheet1.RowCount = 0

            'グリッド表示処理スタート
            bgWorkerHyoji.RunWorkerAsync()

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()

        Finally

            '表示エラー
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
PROC_EXIT:
        Return intRtn
    End Function

    ''' <summary>
    ''' [F5]︙
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub

    ''' <summary>
    ''' [F6]︙
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        ' The Finally re-enables the form, resets the cursor and stops the animation, the same
        ' teardown ShowData and btnHyoji_Click perform.
        Dim strErrMsg As String = ""

        Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()            '動画停止
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' [F7]︙
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
    End Sub

    ''' <summary>
    ''' [F8]︙
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
    End Sub
    ''' <summary>
    ''' [F9]︙
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' [F10]︙
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
    End Sub

    ''' <summary>
    ''' [F11]︙
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
    End Sub

    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        Dim strErrMsg As String = ""

        Try
            ' With a code, ShowData displays its history. With none, the lookup opens as if Space
            ' were pressed in txtCd, and a choice there comes back through txtCd_SansyoSelected.
            If Me.txtCd.Text <> "" Then
                'カレントを更新
                ShowData()
            Else
                'カーソルがテキストボックス上で何も入力されていない場合は検索を呼び出す
                Me.txtCd.ShowSansyo(New KeyEventArgs(Keys.Space))
            End If
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            ' Resets the same UI state as ShowData's Finally, so the lookup path also leaves the
            ' form enabled.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()            '動画停止

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '''<summary>
    ''' ヘッダ取得、一覧表示
    ''' </summary>
    Private Sub ShowData()
        Dim strErrMsg As String = ""

        Try
            ' The lookup is logged before fetching, so a failed or empty search still leaves an
            ' entry.
            FK01.FK01_WriteOpeLog("表示", "商品コード: " & Me.txtCd.Text)
            ' A negative result leaves the screen as it was; the Finally still re-enables the form
            ' and shows strErrMsg if GetData set it.
            If MDL_MR52_001.GetData(txtCd.Text, m_ds, strErrMsg) < 0 Then Exit Sub

            ' With no history, the header fields and counter are cleared, navigation is disabled
            ' and the grid hidden, so nothing from an earlier code stays on screen. The count
            ' checked is Tables(0), while the rows shown come from the table named Main.
            If m_ds.Tables(0).Rows.Count = 0 Then
                Me.lblLogFl.Text = ""
                Me.lblInpman.Text = ""
                Me.txtUpdTime.Text = ""
                Me.lblCounter.Text = "  0 /   0"
                Me.btnAfter.Enabled = False
                Me.btnPrev.Enabled = False
                spd1.Visible = False
                MessageBox.Show("変更履歴はありませんでした", "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.ActiveControl = txtCd
                txtCd.SelectAll()
                Exit Sub
            End If
            ' Both tables are cached for MoveRecord, which reads them on every later Prev or After
            ' click until the next lookup.
            m_dtMain = m_ds.Tables("Main")
            m_dtSub = m_ds.Tables("Sub")

            ' Opens on the last row of Main, so Prev steps back toward the first.
            MoveRecord(enmRec.EndRec)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()            '動画停止

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' データ移動
    ''' </summary>
    ''' <param name="PI_iti">TopRec:先頭　EndRec:最後　NextRec:次へ　PrevRec:前へ</param>
    Private Sub MoveRecord(ByVal PI_iti As enmRec)
        Dim strErrMsg As String = ""

        Try
            Dim drMain As DataRow
            ' Prev and Next stop at the ends by disabling their button and returning without
            ' redrawing; Top and End return unchanged when Main is empty. Each Exit Sub still runs
            ' the Finally, which moves focus to the grid or txtCd.
            Select Case PI_iti
                Case enmRec.PrevRec
                    If m_rowIdx <> 0 Then
                        m_rowIdx -= 1
                    Else
                        Me.btnPrev.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.NextRec
                    If m_rowIdx <> m_dtMain.Rows.Count - 1 Then
                        m_rowIdx += 1
                    Else
                        Me.btnAfter.Enabled = False
                        Exit Sub
                    End If
                Case enmRec.TopRec
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = 0
                    Else
                        Exit Sub
                    End If
                Case Else '最後
                    If m_dtMain.Rows.Count <> 0 Then
                        m_rowIdx = m_dtMain.Rows.Count - 1
                    Else
                        Exit Sub
                    End If
            End Select

            '値設定
            drMain = m_dtMain.Rows(m_rowIdx)

            ' LOG_FL picks the status label and column layout, and only update rows show the
            ' AftVal column. The label text set here is what the later branches test, so these
            ' strings and those comparisons must match.
            Select Case CType(drMain("LOG_FL"), MstDef.defLogFl)
                Case MstDef.defLogFl.Add
                    Me.lblLogFl.Text = "新規"
                    Me.lblLogFl.ForeColor = Color.Blue
                    Me.spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    Me.spd1_Sheet1.Columns(enmCol.MainVal).Label = "新規登録"
                Case MstDef.defLogFl.UpdBefore
                    Me.lblLogFl.Text = "変更"
                    Me.lblLogFl.ForeColor = Color.Green
                    Me.spd1_Sheet1.Columns(enmCol.AftVal).Visible = True
                    Me.spd1_Sheet1.Columns(enmCol.MainVal).Label = "変更前"
                Case MstDef.defLogFl.Del
                    Me.lblLogFl.Text = "削除"
                    Me.lblLogFl.ForeColor = Color.Red
                    Me.spd1_Sheet1.Columns(enmCol.AftVal).Visible = False
                    Me.spd1_Sheet1.Columns(enmCol.MainVal).Label = "削除内容"
            End Select

            'スプレッドの変更前欄をサブレコードの変更後欄に設定
            Dim drSub As DataRow = Nothing
            ' For an update, the Sub row whose CNTER equals this row's NEW_CNTER supplies the
            ' after-change values; NEW_CNTER 15 selects Sub rows with CNTER = 15 and the first
            ' match is used.
            If Me.lblLogFl.Text = "変更" Then
                ' No matching Sub row leaves drSub as Nothing, and the after column is then blank.
                Dim drsSel() As DataRow = m_dtSub.Select("CNTER = " & CInt(drMain("NEW_CNTER")))
                If drsSel.Length > 0 Then
                    drSub = drsSel(0)
                End If
            End If

            'スプレッドの変更前欄を前レコードの変更後欄に設定
            Dim drPrev As DataRow = Nothing
            ' For an update or delete that is not row 0, the previous Main row is the baseline for
            ' highlighting MainVal. If that row was itself an update, its Sub row replaces it, so
            ' the comparison is with the state after that change. With rows [Add, Upd with
            ' NEW_CNTER 7, Del], index 2 compares against Sub row CNTER 7 and index 1 against the
            ' Add row. New rows and row 0 get no baseline.
            If m_rowIdx <> 0 Then
                If Me.lblLogFl.Text = "変更" Or Me.lblLogFl.Text = "削除" Then

                    drPrev = m_dtMain.Rows(m_rowIdx - 1)
                    'set logfl
                    Select Case CType(drPrev("LOG_FL"), MstDef.defLogFl)
                        Case MstDef.defLogFl.UpdBefore
                            Dim drsSel() As DataRow = m_dtSub.Select("CNTER = " & CInt(drPrev("NEW_CNTER")))
                            If drsSel.Length > 0 Then
                                drPrev = drsSel(0)
                            End If
                    End Select
                End If
            End If

            ' Each grid row reads the column named in its FieldNm from drMain and, when present,
            ' drSub and drPrev, so every FieldNm must exist as a column in both Main and Sub;
            ' otherwise the indexer throws and the Finally shows the message.
            For i As Integer = 0 To spd1_Sheet1.RowCount - 1
                Dim strColName As String = spd1_Sheet1.Cells(i, enmCol.FieldNm).Text

                '前レコードの生成処理
                spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMain(strColName).ToString

                ' Code fields get their trimmed name appended: code 001 with SOUKO_RM "ABC  "
                ' shows as "001 (ABC)". Only the name is trimmed, not the code.
                Select Case strColName
                    Case "SOUKO_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMain(strColName).ToString & " (" & drMain("SOUKO_RM").ToString.Trim & ")"
                    Case "TOKSK_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMain(strColName).ToString & " (" & drMain("TOKSK_RM").ToString.Trim & ")"
                    Case "SIRSK_CD"
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMain(strColName).ToString & " (" & drMain("SIRSK_RM").ToString.Trim & ")"
                    Case Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).Text = drMain(strColName).ToString
                End Select

                ' drSub is only set for updates. Without it the after column is blanked; for new
                ' and delete records it is hidden anyway.
                If drSub Is Nothing = False Then
                    '変更レコードの生成処理
                    Select Case strColName
                        Case "SOUKO_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(strColName).ToString & " (" & drSub("SOUKO_RM").ToString.Trim & ")"
                        Case "TOKSK_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(strColName).ToString & " (" & drSub("TOKSK_RM").ToString.Trim & ")"
                        Case "SIRSK_CD"
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(strColName).ToString & " (" & drSub("SIRSK_RM").ToString.Trim & ")"
                        Case Else
                            spd1_Sheet1.Cells(i, enmCol.AftVal).Text = drSub(strColName).ToString
                    End Select
                    '前レコードと変更レコードの比較処理
                    If drMain(strColName).ToString <> drSub(strColName).ToString Then
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.MistyRose
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Red
                    Else
                        spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                    End If
                Else
                    spd1_Sheet1.Cells(i, enmCol.AftVal).Text = ""
                    spd1_Sheet1.Cells(i, enmCol.AftVal).BackColor = Color.White
                    spd1_Sheet1.Cells(i, enmCol.AftVal).ForeColor = Color.Black
                End If

                If drPrev Is Nothing = False Then
                    '前レコードと一つ前レコードの比較処理
                    If drMain(strColName).ToString <> drPrev(strColName).ToString Then
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.LightCyan
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Blue
                    Else
                        spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                        spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                    End If
                Else
                    spd1_Sheet1.Cells(i, enmCol.MainVal).BackColor = Color.White
                    spd1_Sheet1.Cells(i, enmCol.MainVal).ForeColor = Color.Black
                End If
            Next

            ' Both numbers are padded to three characters: index 4 of 12 rows gives "  5/ 12".
            Me.lblCounter.Text = String.Format("{0,3}", m_rowIdx + 1) & "/" & String.Format("{0,3}", m_dtMain.Rows.Count)
            ' For updates with a Sub row, the editor and time come from that row, i.e. the change
            ' itself, not the state before it.
            If CType(drMain("LOG_FL"), Integer) = MstDef.defLogFl.UpdBefore AndAlso drSub IsNot Nothing Then
                Me.lblInpman.Text = drSub("INP_NM").ToString
                ' The invariant culture keeps the slashes and colons exactly as in the pattern,
                ' whatever the user's regional settings.
                Me.txtUpdTime.Text = CDate(drSub("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Else
                Me.lblInpman.Text = drMain("INP_NM").ToString
                Me.txtUpdTime.Text = CDate(drMain("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If
            ' Each button is enabled only when a row exists in its direction, so the end-of-list
            ' branches at the top are reached only if a click arrives at an end.
            If m_rowIdx = 0 Then
                Me.btnPrev.Enabled = False
            Else
                Me.btnPrev.Enabled = True
            End If
            If m_rowIdx = m_dtMain.Rows.Count - 1 Then
                Me.btnAfter.Enabled = False
            Else
                Me.btnAfter.Enabled = True
            End If
            ' Reveals the grid once it has been filled; on an exception this is skipped and the
            ' grid keeps its previous visibility.
            SubChangeMode(MyMode.Show)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod.ReflectedType.ToString + vbCrLf + st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Focus follows what is visible: the grid after a successful draw, otherwise the code
            ' box with its text selected for retyping.
            If spd1.Visible Then
                Me.ActiveControl = spd1
            Else
                Me.ActiveControl = txtCd
                txtCd.SelectAll()
            End If
        End Try
    End Sub

    Private Sub txtCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCd.KeyDown
        ' Enter is marked handled. An empty code does nothing here, unlike the display button,
        ' which opens the lookup.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            If Me.txtCd.Text <> "" Then
                'カレントを更新
                ShowData()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised by txtCd after a lookup choice; the code is checked again so an empty result does not
    ''' trigger a fetch.
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtCd.SansyoSelected
        '参照選択された場合は、データ表示処理をコール
        If txtCd.Text <> "" Then
            ShowData()
        End If
    End Sub

    ''' <summary>
    ''' After and Prev each step one Main row; at either end MoveRecord only disables the clicked
    ''' button.
    ''' </summary>
    Private Sub btnAfter_Click(sender As Object, e As EventArgs) Handles btnAfter.Click
        MoveRecord(enmRec.NextRec)
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        MoveRecord(enmRec.PrevRec)
    End Sub
End Class
