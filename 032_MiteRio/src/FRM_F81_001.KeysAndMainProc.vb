' Handles keyboard movement of the grid editors in spd1, opens the matching entry program in view
' mode when a row of spd1_Main is double-clicked, and writes approval or send-back flags for the
' chosen documents. ProcessDialogKey passes keys from btnEditor_MailText into FncItiranKeyDown.
' FncItiranKeyDown closes the current editor with HideEditor and reopens it with ShowEditor at a
' cell worked out from the shared m_curRow and m_curCol. The double-click handler registers the
' program, starts it with Process.Start and polls ReadPgHandle until its window-handle row
' appears. SubMainProc checks mail settings, commits the open editor value and runs the
' MakeListTo_* builder for the document type (MakeListTo_Mit for quotations) inside one
' transaction. It then sends mails row by row and restores focus from m_JikkouResult.
Partial Public Class FRM_F81_001
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "メンバー定義"

#End Region

#Region "親クラスのコントロールイベント用メソッドをオーバーライド"
    ''' <summary>
    ''' Intercepts dialog keys before the focused control sees them. Returning True consumes the
    ''' key; otherwise the base form's processing runs.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If TypeOf (Me.ActiveControl) Is System.Windows.Forms.Button Then
            ' Only the button named btnEditor_MailText gets grid navigation; every other button
            ' keeps the base behaviour.
            If CType(Me.ActiveControl, System.Windows.Forms.Button).Name = "btnEditor_MailText" Then
                '返り値用にキーイベントを作成
                Dim e As New System.Windows.Forms.KeyEventArgs(keyData)

                ' A KeyEventArgs is built from keyData so that FncItiranKeyDown can reuse its grid
                ' logic, and its Handled result decides whether the key is consumed. The sender
                ' here is a button, so none of the caret-position checks in that function match,
                ' and Left or Right move to the neighbouring cell at once.
                If FncItiranKeyDown(btnEditor_MailText, e) = True Then
                    Return True
                Else
                    ' A Tab not consumed by the grid logic is handled here. SelectNextControl
                    ' starts from spd1 rather than from the button, so focus lands on the control
                    ' that follows the grid in tab order, wrapping around at the end.
                    If keyData = Keys.Tab Then
                        '次のコントロールへ移動する
                        Me.SelectNextControl(Me.spd1, True, True, True, True)
                        Return True
                    Else
                        Return MyBase.ProcessDialogKey(keyData)
                    End If
                End If
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            ' Controls whose name begins with the nine characters txtEditor only get the Tab
            ' redirect here; their other keys go to the base processing.
            If Mid(Me.ActiveControl.Name, 1, 9) = "txtEditor" Then
                If keyData = Keys.Tab Then
                    '次のコントロールへ移動する
                    Me.SelectNextControl(Me.spd1, True, True, True, True)
                    Return True
                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        End If
    End Function
#End Region

#Region "制御コントロールのイベント処理"
    ''' <summary>
    ''' Moves the grid editor in response to a navigation key and returns whether the key was
    ''' consumed. Each move follows the same order: set Handled, close the current cell with
    ''' HideEditor(True), compute nextRow and nextCol from m_curRow and m_curCol, then call
    ''' ShowEditor at the target. When CtlDef reports the sender as dropped down, no case runs and
    ''' False is returned.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Dim strErrMsg As String = ""
        Dim nextRow As Integer
        Dim nextCol As Integer
        Dim i As Integer

        Try
            If Not CtlDef.GetCustomControlIsDroppedDown(sender) Then
                ' Each case ignores the key while Ctrl, Alt or Shift is held, which leaves Handled
                ' False.
                Select Case e.KeyCode
                    ' Enter always moves on; SpdComm.SubSearchNextCell fills nextRow and nextCol
                    ' with the cell that follows the current position.
                    Case Keys.Enter
                        If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                            'Enterキー
                            e.Handled = True
                            'エディタ非表示
                            HideEditor(True)
                            ' 対象位置の次のセルを探す必要があるとき
                            SpdComm.SubSearchNextCell(Me.spd1.ActiveSheet, m_curRow, m_curCol, nextRow, nextCol)
                            ' エディタの表示
                            ShowEditor(nextRow, nextCol)
                        End If
                    ' On row 0 Up stays unhandled and the editor does not move; otherwise the
                    ' editor reopens one row up in the same column.
                    Case Keys.Up
                        If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                            '上キー
                            If m_curRow <> 0 Then
                                e.Handled = True
                                'エディタ非表示
                                HideEditor(True)
                                nextRow = m_curRow - 1
                                nextCol = m_curCol
                                'エディタの表示
                                ShowEditor(nextRow, nextCol)
                            End If
                        End If
                    ' Down stops at RowCount - 1. For example, with 10 rows, Down on row 9 returns
                    ' False and nothing moves.
                    Case Keys.Down
                        If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                            '下キー
                            If m_curRow <> spd1.ActiveSheet.RowCount - 1 Then
                                e.Handled = True
                                'エディタ非表示
                                HideEditor(True)
                                nextRow = m_curRow + 1
                                nextCol = m_curCol
                                'エディタの表示
                                ShowEditor(nextRow, nextCol)
                            End If
                        End If
                    Case Keys.Left
                        If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                            '左キー
                            If m_curCol <> 0 Then
                                ' Inside a GrapeCity text, number or date editor, Left only leaves
                                ' the cell when the caret is at position 0 with nothing selected.
                                ' Otherwise Exit Try jumps to the return with Handled False, so
                                ' the key moves the caret within the text. Senders of any other
                                ' type move without this check.
                                If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                                    Dim tb As GrapeCity.Win.Editors.GcTextBox = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                    If tb.SelectionStart = 0 And tb.SelectionLength = 0 Then
                                        '左キー押下
                                    Else
                                        Exit Try
                                    End If
                                ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                                    Dim tb As GrapeCity.Win.Editors.GcNumber = DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                    If tb.SelectionStart = 0 And tb.SelectionLength = 0 Then
                                        '左キー押下
                                    Else
                                        Exit Try
                                    End If
                                ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                                    Dim tb As GrapeCity.Win.Editors.GcDateTime = DirectCast(sender, GrapeCity.Win.Editors.GcDateTime)
                                    If tb.SelectionStart = 0 And tb.SelectionLength = 0 Then
                                        '左キー押下
                                    Else
                                        Exit Try
                                    End If
                                End If
                                e.Handled = True
                                'エディタ非表示
                                HideEditor(True)

                                nextRow = m_curRow
                                nextCol = m_curCol

                                ' Scans leftwards for the nearest visible column. At column 4 with
                                ' columns 3 and 2 hidden and column 1 visible, nextCol becomes 1.
                                ' If no column to the left is visible, nextCol stays m_curCol and
                                ' the editor reopens in the same cell.
                                For i = m_curCol - 1 To 0 Step -1
                                    If spd1.ActiveSheet.Columns(i).Visible = True Then
                                        nextCol = i
                                        Exit For
                                    End If
                                Next
                                'エディタの表示
                                ShowEditor(nextRow, nextCol)
                            End If
                        End If
                    Case Keys.Right
                        If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                            '右キー
                            If m_curCol <> spd1.ActiveSheet.ColumnCount - 1 Then
                                ' This mirrors the Left check: the caret must sit at Text.Length
                                ' with nothing selected, for example at position 5 in a
                                ' 5-character value.
                                If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                                    Dim tb As GrapeCity.Win.Editors.GcTextBox = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                    If tb.SelectionStart = tb.Text.Length And tb.SelectionLength = 0 Then
                                        '右キー押下
                                    Else
                                        Exit Try
                                    End If
                                ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                                    Dim tb As GrapeCity.Win.Editors.GcNumber = DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                    If tb.SelectionStart = tb.Text.Length And tb.SelectionLength = 0 Then
                                        '右キー押下
                                    Else
                                        Exit Try
                                    End If
                                ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                                    Dim tb As GrapeCity.Win.Editors.GcDateTime = DirectCast(sender, GrapeCity.Win.Editors.GcDateTime)
                                    If tb.SelectionStart = tb.Text.Length And tb.SelectionLength = 0 Then
                                        '右キー押下
                                    Else
                                        Exit Try
                                    End If
                                End If
                                e.Handled = True
                                'エディタ非表示
                                HideEditor(True)

                                nextRow = m_curRow
                                nextCol = m_curCol
                                ' Scans rightwards up to Columns.Count - 1 for the first visible
                                ' column; when none is found, the editor reopens where it was.
                                For i = m_curCol + 1 To spd1.ActiveSheet.Columns.Count - 1
                                    If spd1.ActiveSheet.Columns(i).Visible = True Then
                                        nextCol = i
                                        Exit For
                                    End If
                                Next
                                'エディタの表示
                                ShowEditor(nextRow, nextCol)
                            End If
                        End If
                    Case Keys.Home
                        If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                            'Homeキー
                            If m_curCol <> 0 Then
                                ' Home uses the same caret-at-start test as Left.
                                If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                                    Dim tb As GrapeCity.Win.Editors.GcTextBox = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                    If tb.SelectionStart = 0 And tb.SelectionLength = 0 Then
                                        'Homeキー押下
                                    Else
                                        Exit Try
                                    End If
                                ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                                    Dim tb As GrapeCity.Win.Editors.GcNumber = DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                    If tb.SelectionStart = 0 And tb.SelectionLength = 0 Then
                                        'Homeキー押下
                                    Else
                                        Exit Try
                                    End If
                                ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                                    Dim tb As GrapeCity.Win.Editors.GcDateTime = DirectCast(sender, GrapeCity.Win.Editors.GcDateTime)
                                    If tb.SelectionStart = 0 And tb.SelectionLength = 0 Then
                                        'Homeキー押下
                                    Else
                                        Exit Try
                                    End If
                                End If
                                e.Handled = True
                                'エディタ非表示
                                HideEditor(True)

                                ' Unlike Left, Home does not check column visibility and targets
                                ' column 1, not 0. Pressed while in column 1, it still hides the
                                ' editor and reopens it in the same cell.
                                nextRow = m_curRow
                                'Homeキーでは行の先頭へ移動する
                                nextCol = 1
                                'エディタの表示
                                ShowEditor(nextRow, nextCol)
                            End If
                        End If
                    Case Keys.End
                        If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                            'Endキー
                            If m_curCol <> spd1.ActiveSheet.ColumnCount - 1 Then
                                If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                                    Dim tb As GrapeCity.Win.Editors.GcTextBox = DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                    If tb.SelectionStart = tb.Text.Length And tb.SelectionLength = 0 Then
                                        'Endキー押下
                                    Else
                                        Exit Try
                                    End If
                                ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                                    Dim tb As GrapeCity.Win.Editors.GcNumber = DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                    If tb.SelectionStart = tb.Text.Length And tb.SelectionLength = 0 Then
                                        'Endキー押下
                                    Else
                                        Exit Try
                                    End If
                                ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcDateTime Then
                                    Dim tb As GrapeCity.Win.Editors.GcDateTime = DirectCast(sender, GrapeCity.Win.Editors.GcDateTime)
                                    If tb.SelectionStart = tb.Text.Length And tb.SelectionLength = 0 Then
                                        'Endキー押下
                                    Else
                                        Exit Try
                                    End If
                                End If
                                e.Handled = True
                                'エディタ非表示
                                HideEditor(True)

                                ' End jumps straight to ColumnCount - 1 without the visibility
                                ' scan that Right uses, for example to column 19 in a 20-column
                                ' sheet.
                                nextRow = m_curRow
                                'Endキーでは行の末端へ移動する
                                nextCol = spd1.ActiveSheet.ColumnCount - 1
                                'エディタの表示
                                ShowEditor(nextRow, nextCol)
                            End If
                        End If
                End Select
            End If

        Catch ex As System.Exception
            ' Frame 0 of StackTrace(0) is this method, so the message carries the exception text
            ' followed by the reflected type and the method name.
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            ' Finally also runs after Exit Try, but strErrMsg is only filled by the Catch, so only
            ' an exception produces a message box.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' This value is what ProcessDialogKey tests. After an exception it is still True if
        ' Handled had already been set before the failure.
        Return e.Handled
    End Function
#End Region

#Region "制御コントロールのイベント処理（サブ）"
    ''' <summary>
    ''' Opens the entry program for the double-clicked row, chosen by cboDenpyo. Column 16 holds the
    ''' document number; a blank or "0" value means the row has no document, so nothing starts.
    ''' </summary>
    Private Sub spd1_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellDoubleClick
        Dim strErrMsg As String = ""
        Dim ptrHwnd As IntPtr

        Try
            Dim strDenNo As String = spd1_Main.Cells(e.Row, 16).Text

            If strDenNo = "" _
            Or strDenNo = "0" _
            Then
                Exit Sub
            End If

            ' The form is disabled with a wait cursor until the started program registers. The
            ' Finally block restores both on every exit path, including each early Exit Sub.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Command-line arguments are joined with spaces in a fixed order: company code, input
            ' user, terminal, terminal name, the literal 0, the literal 参照 and the document
            ' number. Each value must contain no spaces, or the positions would shift.
            Dim strParam As String = gstrKaiCd & " " _
                                    & gstrInpMan & " " _
                                    & gstrTanmatu & " " _
                                    & gstrTanmatuName & " " _
                                    & "0" & " " _
                                    & "参照" & " " _
                                    & strDenNo

            Dim strPgID As String = ""
            Dim strExePath As String = ""

            ' Maps the displayed document type to a program id and an executable path; the five
            ' cases pair the C_*_PGID constants with the m_exePath_* fields.
            Select Case cboDenpyo.Text.Trim
                Case "見積"
                    strPgID = C_MIT_PGID
                    strExePath = m_exePath_MitInp
                Case "受注"
                    strPgID = C_JYU_PGID
                    strExePath = m_exePath_JyuInp
                Case "売上"
                    strPgID = C_URI_PGID
                    strExePath = m_exePath_UriInp
                Case "発注"
                    strPgID = C_HTU_PGID
                    strExePath = m_exePath_HtuInp
                Case "仕入"
                    strPgID = C_SIR_PGID
                    strExePath = m_exePath_SirInp
            End Select

            Dim intRtn As Integer
            ' On a negative result, the error text left in strErrMsg by FK01_FncCheckHyojiPG is
            ' shown by the Finally block. Inv is reported to the user as that input screen already
            ' being open.
            intRtn = FK01_FncCheckHyojiPG(strPgID, ptrHwnd, strErrMsg)
            If intRtn < 0 Then
                'エラー処理
                Exit Sub
            ElseIf intRtn = Com01Def.Com01Err.Inv Then
                MessageBox.Show(cboDenpyo.Text.Trim & "入力画面は表示中です。先に閉じてください", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim strUser As String = ""
            Dim strPG As String = ""

            ' Registers the program id. A positive result means the program is running on another
            ' terminal, named in strPG, and that message replaces strErrMsg. A negative result
            ' keeps whatever strErrMsg the call left.
            intRtn = FK01_FncEntry_PGID(strPgID, strUser, strPG, strErrMsg, False)
            If intRtn <> 0 Then
                If intRtn > 0 Then
                    strErrMsg = "他の端末で 『" & strPG _
                                & "』 が起動されているため、" & vbCrLf _
                                & "この端末で 『" & cboDenpyo.Text.Trim & "入力』 を起動することはできません。"
                End If
                Exit Sub
            End If

            ' When Process.Start returns Nothing, the failure message is put in front of any text
            ' already in strErrMsg.
            Dim objReturn As System.Diagnostics.Process = System.Diagnostics.Process.Start(strExePath, strParam)

            If objReturn Is Nothing Then
                strErrMsg = "プログラムの起動に失敗しました。" & vbCrLf _
                            & strErrMsg
                Exit Sub
            End If

            Dim intCount As Integer = 0

            ' Polls every 100 ms until ReadPgHandle finds the new program's row with a non-zero
            ' window handle. Each Inv counts as a miss; after 51 misses (about 5 seconds of
            ' sleeps) the loop ends without a message and the form is re-enabled. Any other result
            ' ends the handler and shows ReadPgHandle's message.
            While True
                System.Threading.Thread.Sleep(100)
                intRtn = ReadPgHandle(strPgID, strErrMsg)

                Select Case intRtn
                    Case Com01Def.Com01Err.Nml
                        Exit While
                    Case Com01Def.Com01Err.Inv
                        intCount += 1
                        If intCount <= 50 Then
                            Continue While
                        Else
                            'データが残っている場合
                            Exit While
                        End If
                    Case Else
                        Exit Sub
                End Select
            End While

        Catch ex As System.Exception
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
    End Sub

    ''' <summary>
    ''' Checks C14_ACTIVE_PG for a row with a non-zero HWND that matches the program id, this
    ''' terminal and this company. Returns Nml when the read reports neither a failure nor Inv,
    ''' passes Inv through unchanged, and returns Err on a blank id, a failed read or an exception.
    ''' Error text is shown here and also returned in PO_ErrMsg.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        ReadPgHandle = Com01Def.Com01Err.Err

        Dim ds As DataSet = Nothing
        Dim enmRet As Com01Def.Com01Err
        Dim sbSQL As String

        Try
            ' Clearing PO_ErrMsg first stops a message from an earlier poll being shown again by
            ' the Finally check.
            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)

            '引数のチェック
            PO_ErrMsg = ""
            ''PG_ID未設定チェック
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            '処理No存在チェック(メイン処理)
            sbSQL = ""
            sbSQL = sbSQL & "Select HWND FROM C14_ACTIVE_PG "
            sbSQL = sbSQL & " WHERE"
            sbSQL = sbSQL & "   HWND <> 0 And "
            ' Single quotes in each value are doubled before it goes into the SQL literal, so ab'c
            ' becomes ab''c.
            sbSQL = sbSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            sbSQL = sbSQL & "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            sbSQL = sbSQL & "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            ds = New DataSet

            ' A negative result is a read failure. Inv is passed back so that the caller keeps
            ' polling.
            enmRet = gcnnMain.ExecuteAdapter(sbSQL, ds, "")
            If enmRet < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Function
            ElseIf enmRet = Com01Def.Com01Err.Inv Then

                ReadPgHandle = Com01Def.Com01Err.Inv
                Exit Function
            End If

            ReadPgHandle = Com01Def.Com01Err.Nml

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
#End Region

#Region "制御コントロールのイベント処理（メイン）"
    ''' <summary>
    ''' Runs the approval update for the marked rows of spd1_Main, then sends mails and restores
    ''' focus. The confirmation dialog defaults to No (Button2), and declining records Cancel in
    ''' m_JikkouResult.
    ''' </summary>
    Private Sub SubMainProc()
        Dim blnClose_frmSyori As Boolean = False
        Dim PO_FocusCtl As Control = Nothing
        Dim strErrMsg As String = ""

        Try
            m_JikkouResult.Initialize()

            If MessageBox.Show("設定した内容で承認状況を更新しますがよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                m_JikkouResult.Result = enmJikkouResult.Cancel
                Exit Sub
            End If

            'メール送信SMTPサーバ＆メール送信ポート番号チェック
            If chkApproveMail.Checked = True _
            Or chkBackMail.Checked = True Then
                ' These checks apply only when approval mail or send-back mail is ticked. The SMTP
                ' server and port must be set, and the running user must have an address, an
                ' account and a password. A failure here stops before any data changes.
                If gunySMTP_SERVER.Trim = "" _
                OrElse gunyMAIL_PORT = 0 Then
                    strErrMsg = "運用設定でメール送信SMTPサーバ＆メール送信ポート番号が設定されていないため更新できません"
                    Exit Sub
                End If

                '実行者のメール情報設定チェック
                If m_InpMan.MAIL.Trim = "" _
                OrElse m_InpMan.MAIL_ACCOUNT.Trim = "" _
                OrElse m_InpMan.MAIL_PASS.Trim = "" Then
                    strErrMsg = "メール送信者（担当者コード[" & m_InpMan.TAN_CD.Trim & "]）のメール設定がされていないため更新できません"
                    Exit Sub
                End If
            End If

            ' The mail-text editor button is hidden and disabled before the update.
            btnEditor_MailText.Visible = False
            btnEditor_MailText.Enabled = False

            '実行ボタンを押下したら編集値を確定させる
            CellUpdateFromEditor()

            ' The open editor's value has just been written back to its cell, so the builders read
            ' what the user last typed. The form is then disabled for the update.
            Me.Enabled = False

            ' The document type comes from the Tag code of the selected item, not its text. Each
            ' builder writes an error row, column and message into m_JikkouResult, and any result
            ' other than Nml stops before mails are sent.
            Select Case CType(cboDenpyo.SelectedItem.Tag, String)
                Case "C"    '見積
                    If MakeListTo_Mit(PO_FocusCtl, m_JikkouResult.FocusRow, m_JikkouResult.FocusCol, m_JikkouResult.ErrMsg) <> Com01Def.Com01Err.Nml Then
                        Exit Sub
                    End If
                Case "4"    '受注
                    If MakeListTo_Jyu(PO_FocusCtl, m_JikkouResult.FocusRow, m_JikkouResult.FocusCol, m_JikkouResult.ErrMsg) <> Com01Def.Com01Err.Nml Then
                        Exit Sub
                    End If
                Case "5"    '売上
                    If MakeListTo_Uri(PO_FocusCtl, m_JikkouResult.FocusRow, m_JikkouResult.FocusCol, m_JikkouResult.ErrMsg) <> Com01Def.Com01Err.Nml Then
                        Exit Sub
                    End If
                Case "0"    '発注
                    If MakeListTo_Htu(PO_FocusCtl, m_JikkouResult.FocusRow, m_JikkouResult.FocusCol, m_JikkouResult.ErrMsg) <> Com01Def.Com01Err.Nml Then
                        Exit Sub
                    End If
                Case "1"    '仕入
                    If MakeListTo_Sir(PO_FocusCtl, m_JikkouResult.FocusRow, m_JikkouResult.FocusCol, m_JikkouResult.ErrMsg) <> Com01Def.Com01Err.Nml Then
                        Exit Sub
                    End If
            End Select

            'メール送信処理
            Dim intMailSendingCount As Integer = 0
            ' MailSending runs for each row with the shared counter. Only after the last row is
            ' the count turned into a notice, for example メールを3件送信しました for three mails, which is
            ' shown through the same box as the errors.
            For i As Integer = 0 To spd1_Main.RowCount - 1
                MailSending(i, intMailSendingCount)
                If i = spd1_Main.RowCount - 1 Then
                    If intMailSendingCount <> 0 Then
                        strErrMsg = "メールを" & intMailSendingCount & "件送信しました"
                    End If
                End If
            Next

        Catch ex As System.Exception
            ' Exception text is stored in m_JikkouResult.ErrMsg alongside the builders' messages,
            ' not in strErrMsg.
            Dim st As New StackTrace(0)
            m_JikkouResult.ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetFrame(0).GetMethod().Name

        Finally

            ' Closing m_frmSyori has its own Try, so a failure there cannot stop the follow-up and
            ' focus steps.
            Try
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As System.Exception
            End Try

            ' blnClose_frmSyori stays False in this method, so SubAfterJikkouBtn runs after a
            ' cancel, a validation stop, an error or a success alike.
            If blnClose_frmSyori = False Then
                SubAfterJikkouBtn()
            End If

            Try
                ' FocusRow stays -1 unless a builder reported a cell, for example row 2, column 1
                ' for a deleted quotation. In that case the editor is reopened on that cell;
                ' otherwise FocusCtl gets focus if it is enabled.
                If m_JikkouResult.FocusRow <> -1 Then
                    HideEditor(False)
                    Me.spd1.Focus()
                    ShowEditor(m_JikkouResult.FocusRow, m_JikkouResult.FocusCol)
                ElseIf m_JikkouResult.FocusCtl IsNot Nothing Then
                    If m_JikkouResult.FocusCtl.Enabled = True Then
                        m_JikkouResult.FocusCtl.Focus()
                    End If
                End If

                m_JikkouResult.FocusCtl = Nothing

                ' After these focus steps, FocusCtl is cleared and cboDenpyo becomes the active
                ' control.
                Me.ActiveControl = cboDenpyo

            Catch ex As System.Exception
                'なにもしない
            End Try

            ' This box shows only the validation messages and the mail count.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Applies approval flags, inside one transaction, to each quotation row whose column 0 is
    ''' non-zero. Outputs are reset to no control, row -1, column -1 and an empty message. The
    ''' function returns Err unless every flagged row updates and Commit is reached.
    ''' </summary>
    Private Function MakeListTo_Mit(ByRef PO_FocusCtl As Control, ByRef PO_ErrRow As Integer _
                                  , ByRef PO_ErrCol As Integer, ByRef PO_ErrMsg As String) As Integer
        MakeListTo_Mit = Com01Def.Com01Err.Err

        Dim udtMitHd As CLS_D01_Mit.gtypMitHd = Nothing
        Dim udtMitBd As CLS_D01_Mit.gtypMitBd = Nothing
        Dim lstMitHd As New List(Of CLS_D01_Mit.gtypMitHd)
        Dim enmRet As Integer
        Dim intDenpyoNo As Integer

        Dim blnBeginTrans As Boolean = False

        Dim lstMitBd As New List(Of CLS_D01_Mit.gtypMitBd)

        Try
            PO_FocusCtl = Nothing
            PO_ErrRow = -1
            PO_ErrCol = -1
            PO_ErrMsg = ""

            'トランザクションの開始
            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Nml Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' From here on, any exit that skips Commit leaves blnBeginTrans True, so the Finally
            ' block rolls back every row already updated in this call.
            blnBeginTrans = True

            For i As Integer = 0 To spd1_Main.RowCount - 1
                udtMitHd.Initialize()

                ' Column 0 holds the approval flag; a value of 0 means the row is skipped. If the
                ' text is not numeric, CInt throws, and the Catch turns this into a message
                ' followed by a rollback.
                If CInt(spd1_Main.Cells(i, 0).Text) <> 0 Then

                    ' Column 16 holds the quotation number used to reload the stored header and
                    ' lines.
                    intDenpyoNo = spd1_Main.Cells(i, 16).Value

                    ' The document is reloaded from storage rather than built from the grid, so
                    ' only the approval fields and update markers change. Inv means the document
                    ' no longer exists, and the error points at column 1 of that row.
                    enmRet = m_clsMit.GetOneDenpyo(intDenpyoNo, udtMitHd, PO_ErrMsg, False)

                    If enmRet <> Com01Def.Com01Err.Nml Then
                        If enmRet = Com01Def.Com01Err.Inv Then
                            PO_ErrRow = i
                            PO_ErrCol = 1
                            PO_ErrMsg = "指定された見積伝票は既に削除されています。"
                        Else
                            PO_ErrMsg = "見積伝票の読み込みに失敗しました"
                        End If
                        Exit Function
                    End If

                    '■承認フラグ、承認者、承認日
                    With udtMitHd
                        ' The approver is the current input user, and both the approval date and
                        ' the update stamp come from the server time.
                        .APPROVAL_FL = CType(spd1_Main.Cells(i, 0).Value, FKDef.genmApprovalFl) '承認フラグ
                        .APPROVER_CD = gstrInpMan '承認者
                        .APPROVAL_YMD = gcnnMain.GetSvrTime(True) '承認日
                        .MNT_YMD = gcnnMain.GetSvrTime(True) '更新日時
                        .KousinSiji = CLS_D01_Mit.enmKouSiji.Upd
                    End With

                    lstMitBd.Clear()

                    ' Each line is marked Upd with a fresh update stamp and collected into
                    ' lstMitBd. That list then replaces udtMitHd.Bd, so the header carries the
                    ' changed lines; lstMitBd is cleared for each row before reuse.
                    For j As Integer = 0 To udtMitHd.Bd.Count - 1
                        udtMitBd = udtMitHd.Bd(j)

                        udtMitBd.KousinSiji = CLS_D01_Mit.enmKouSiji.Upd
                        udtMitBd.MNT_YMD = gcnnMain.GetSvrTime(True)

                        lstMitBd.Add(udtMitBd)

                    Next

                    udtMitHd.Bd = lstMitBd

                    ' Only flag texts 2 and 4 are logged, as send-back and approval. The log is
                    ' written before the update is attempted.
                    If spd1_Main.GetText(i, 0) = "2" Then
                        FK01_WriteOpeLog("更新", "差戻, 見積No: " & udtMitHd.MIT_NO & ", 伝票日付: " & udtMitHd.DEN_YMD)
                    ElseIf spd1_Main.GetText(i, 0) = "4" Then
                        FK01_WriteOpeLog("更新", "承認, 見積No: " & udtMitHd.MIT_NO & ", 伝票日付: " & udtMitHd.DEN_YMD)
                    End If

                    ' The update error goes to m_JikkouResult.ErrMsg. Jyu and Haita map to
                    ' Warikomi and other failures to Err, and either one ends the loop without a
                    ' commit. For example, with rows 0, 3 and 5 flagged, a conflict on row 3 rolls
                    ' back the update already made to row 0.
                    enmRet = m_clsMit.UpdateOneDenpyo(udtMitHd, gcnnMain.GetSvrTime(False), False, m_JikkouResult.ErrMsg)

                    Select Case enmRet
                        Case Com01Def.Com01Err.Jyu, Com01Def.Com01Err.Haita '競合
                            m_JikkouResult.Result = enmJikkouResult.Warikomi
                            Exit Function
                        Case Com01Def.Com01Err.Nml '正常
                            m_JikkouResult.Result = enmJikkouResult.Ok
                        Case Else '異常
                            m_JikkouResult.Result = enmJikkouResult.Err
                            Exit Function
                    End Select

                End If

            Next

            ' Commit happens once, after all rows. Clearing blnBeginTrans keeps the Finally block
            ' from rolling back.
            gcnnMain.Commit()
            blnBeginTrans = False
            MakeListTo_Mit = Com01Def.Com01Err.Nml

        Catch ex As System.Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & st.GetFrame(0).GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetFrame(0).GetMethod().Name
        Finally
            If blnBeginTrans = True Then
                gcnnMain.RollBack()
                blnBeginTrans = False
            End If
        End Try
    End Function

#End Region

#Region "定型関数（ロック制御）"

#End Region

End Class
