' Handles the function keys F6 to F11 on a customer entry form that switches between a list grid
' (spdMaster) and a single-record detail panel. Each handler branches on m_curTaisyo to decide
' which view it acts on, and reads m_curRow and m_curCol to find the grid row being worked on.
' When btnF5 is enabled, F6 and F8 first ask the user to confirm discarding the shown data. Most
' handlers build an error string inside Try and show it from Finally, so a caught exception ends
' in one message box.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class CustomerMasterForm
    Inherits FRM_COM01_001

    '対象モード

    '一覧モードで処理している行

    '一覧モードで処理している列

    ''' <summary>F6押下時処理</summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF6Syori()
        ' Empty means success; Finally shows a message only when this is non-empty.
        Dim strErrInf As String = ""

        Try

            ' Any other m_curTaisyo value does nothing here, but Finally still runs.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran '一覧表示中の処理
                    'エディツトを非表示とする
                    HideEditor(True)

                    '表示内容が破棄されます
                    If btnF5.Enabled AndAlso MessageBox.Show(
                       "表示内容を破棄してよろしいですか？",
                       "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) =
                       Windows.Forms.DialogResult.No Then

                        '移動せずに戻る
                        If m_curRow < 0 Then
                            ' A negative m_curRow means no grid row is tracked, so the editor is
                            ' restored at row 0, column 2 rather than at an invalid index.
                            ShowEditor(0, 2)
                        Else
                            ShowEditor(m_curRow, m_curCol)
                        End If
                        ' Leaving from inside Try still runs Finally, which restores the form
                        ' state.
                        Exit Sub
                    End If

                    ' Clearing RowCount and then calling SpdAddRow leaves a single blank row. The
                    ' first SetActiveCell/ShowActiveCell pair scrolls column 4 to the top-left,
                    ' and the second moves the active cell to column 1 without scrolling again.
                    spdMaster.ActiveSheet.RowCount = 0
                    SpdAddRow()
                    spdMaster.ActiveSheet.SetActiveCell(0, 4)
                    spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                    spdMaster.ActiveSheet.SetActiveCell(0, 1)
                    spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                    'エディット作成
                    ShowEditor(0, 1)
                    ' The labels and search text are cleared, and focus goes to txtJoken before
                    ' the mode changes to ItiranInit.
                    lblSetumei.Text = ""
                    lblCurrentName.Text = ""
                    txtJoken.Text = ""
                    Me.ActiveControl = txtJoken
                    SubChangeMode(MyMode.ItiranInit)

                Case enmTaisyo.Detail
                    '表示内容が破棄されます
                    If btnF5.Enabled AndAlso MessageBox.Show(
                       "表示内容を破棄してよろしいですか？",
                       "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) =
                       Windows.Forms.DialogResult.No Then

                        ' Declining keeps the detail data and returns focus to txtNm1.
                        Me.ActiveControl = txtNm1
                        Exit Sub
                    End If
                    KobetuInitContorl()
                    Me.ActiveControl = txtCd
                    SubChangeMode(MyMode.KobetuInit)

            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler, so the message names the class and
            ' method that caught the exception, not where it was thrown.
            Dim era As StackFrame = New StackTrace().GetFrame(0)
            strErrInf = ex.Message & vbCrLf & vbCrLf & _
                era.GetMethod.ReflectedType.ToString & vbCrLf & era.GetMethod.Name

        Finally
            ' This runs on every exit path, so the form and cursor are reset even after an Exit
            ' Sub.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErrInf <> "" Then
                MessageBox.Show(strErrInf,
                    "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>F7押下時処理</summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF7Syori()

    End Sub

    ''' <summary>F8押下時処理</summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF8Syori()
        Dim strErrInf As String = ""

        Try

            '表示内容が破棄されます
            If btnF5.Enabled AndAlso MessageBox.Show(
               "入力内容は登録されていません。破棄してもよろしいですか？",
               "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) =
               Windows.Forms.DialogResult.No Then
                ' Here the default button is No (Button2), unlike F6. If the user declines, focus
                ' is restored: in the list the editor reopens at the active cell, and in detail
                ' focus goes to txtCd when it is editable, otherwise to txtNm1.
                Select Case m_curTaisyo
                    Case enmTaisyo.Itiran
                        ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Case enmTaisyo.Detail
                        If txtCd.ReadOnly = False Then
                            Me.ActiveControl = txtCd
                        Else
                            Me.ActiveControl = txtNm1
                        End If
                End Select
                Exit Sub
            End If

            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    '一覧入力をキャンセルした場合

                    'エディツトを非表示とする
                    HideEditor(True)
                    ' Example: with RowCount 5, an m_curRow of 3 opens the detail for the code in
                    ' column 2 of row 3, while an m_curRow of -1 or 5 opens an empty detail.
                    If Me.spdMaster.ActiveSheet.RowCount > m_curRow And m_curRow >= 0 Then
                        'すでに対象のレコード行が存在する
                        FK01.FK01_WriteOpeLog(
                            "個別表示", "得意先コード: " & SpdComm.GetCellValue_String(spdMaster.ActiveSheet, m_curRow, 2))
                        ShowKobetuPanel(SpdComm.GetCellValue_String(spdMaster.ActiveSheet, m_curRow, 2))
                    Else
                        '個別表示
                        ShowKobetuPanel("")
                    End If
                ' Cancelling from any non-list target returns to the list view.
                Case Else
                    '個別入力をキャンセルした場合
                    ShowItiranPanel(True)

            End Select
        Catch ex As Exception
            Dim era As StackFrame = New StackTrace().GetFrame(0)
            strErrInf = ex.Message & vbCrLf & vbCrLf & _
                era.GetMethod.ReflectedType.ToString & vbCrLf & era.GetMethod.Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErrInf <> "" Then
                MessageBox.Show(strErrInf,
                    "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>F9押下時処理</summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF9Syori()
        Dim strErrInf As String = ""

        Try
            ' This confirmation is always asked, whatever the state of btnF5, and it defaults to
            ' No.
            If MessageBox.Show(
                "表示中の得意先を削除してもよろしいですか？",
                "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) =
                Windows.Forms.DialogResult.No Then
                '処理しない
                Me.ActiveControl = txtNm1
                Exit Sub
            End If

            ' The form is disabled with a wait cursor for the delete. The log entry is written
            ' before the delete is attempted, so it appears even if the delete fails.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            FK01.FK01_WriteOpeLog("削除", "得意先コード: " & txtCd.Text)
            ' A negative return counts as failure. strErrInf is passed in, and Finally shows it if
            ' it is non-empty.
            If MDL_M32_Main.m_clsToksk.FncDelete(txtCd.Text, True, strErrInf) < 0 Then
                Exit Sub
            End If

            ' The form is re-enabled before the detail panel is reloaded with an empty code.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '個別表示（再表示）
            ShowKobetuPanel("")
        Catch ex As Exception
            Dim era As StackFrame = New StackTrace().GetFrame(0)
            strErrInf = ex.Message & vbCrLf & vbCrLf & _
                era.GetMethod.ReflectedType.ToString & vbCrLf & era.GetMethod.Name

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErrInf <> "" Then
                MessageBox.Show(strErrInf,
                    "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>F10押下時処理</summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF10Syori()
        ' Opens FRM_M32_002 modally. The F10 button is marked InUse while the dialog is open and
        ' set back to CanUse after it closes.
        Dim frmT As FRM_M32_002 = New FRM_M32_002()

        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
        frmT.ShowDialog(Me)
        frmT.Dispose()
        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)

    End Sub

    ''' <summary>F11押下時処理</summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF11Syori()
        Dim strErrInf As String = ""
        ' Declared outside Try so that Finally can dispose it. Normal paths set it to Nothing
        ' after disposing, so Finally does not dispose it a second time.
        Dim frm As FRM_M32_004 = Nothing

        Try
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    With Me.spdMaster.ActiveSheet
                        ' The last row is the blank entry row, so copying from it is skipped.
                        If .ActiveRowIndex = .RowCount - 1 Then
                            Exit Sub
                        End If

                        '一覧からのデータ取込の場合
                        'エディツトを非表示とする
                        HideEditor(True)

                        '一覧表示中の空白行にデータコピー（コンボ含む）
                        Dim toRow As Integer = .RowCount - 1
                        Dim fromRow As Integer = .ActiveRowIndex
                        ' Copies columns 2 to 121 from the active row into the blank last row. For
                        ' example, with 10 rows and row 3 active, row 3 is copied into row 9, and
                        ' SpdAddRow then appends a new blank row 10.
                        For col As Integer = 2 To 121
                            .Cells(toRow, col).Value = .Cells(fromRow, col).Value
                        Next

                        '行色変え
                        If SetSpdCellLock(toRow, toRow, strErrInf) < 0 Then
                            Exit Sub
                        End If

                        '新しい行にデータコピーしてからずらす
                        If SpdAddRow() < 0 Then
                            Exit Sub
                        End If

                        '行色変え
                        .RowHeader.Rows(toRow).BackColor = FK01.gcolorChangeRow

                        ' This uses the same scroll sequence as F6: column 6 goes to the top-left
                        ' first, then the active cell moves to column 1.
                        spdMaster.ActiveSheet.SetActiveCell(toRow, 6)
                        spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                        spdMaster.ActiveSheet.SetActiveCell(toRow, 1)
                        spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                        'エディット作成
                        ShowEditor(toRow, 2)
                        ShowSetumei(toRow, 2)
                    End With

                    SubChangeMode(MyMode.ItiranChanged)

                Case enmTaisyo.Detail
                    ' The current code is passed to FRM_M32_004 as its initial value. Only an OK
                    ' result switches the panel to a new record.
                    frm = New FRM_M32_004()
                    frm.txtNewTokskCd.Text = txtCd.Text

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.InUse)

                    If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                        frm.Dispose()
                        frm = Nothing
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                        Exit Sub
                    End If

                    ' The panel switches to new-record mode using the code returned by the dialog.
                    ' The maintenance date and operator labels are cleared and the counter is set
                    ' to "0回".
                    lblMode.Text = "新規"
                    lblMode.BackColor = FK01.gcolorModeNew
                    txtCd.Text = frm.txtNewTokskCd.Text
                    lblMntYmd.Text = ""
                    lblInpman.Text = ""
                    lblCnter.Text = "0回"
                    frm.Dispose()
                    frm = Nothing

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    Me.ActiveControl = txtNm1
                    SubChangeMode(MyMode.KobetuAdd)
            End Select

        Catch ex As Exception
            Dim era As StackFrame = New StackTrace().GetFrame(0)
            strErrInf = ex.Message & vbCrLf & vbCrLf & _
                era.GetMethod.ReflectedType.ToString & vbCrLf & era.GetMethod.Name

        Finally
            ' Unlike the other handlers, this Finally does not reset Enabled or the cursor, and it
            ' does not end the progress display.
            If strErrInf <> "" Then
                MessageBox.Show(strErrInf,
                    "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If Not frm Is Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try
    End Sub


End Class
