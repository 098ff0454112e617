' Event handlers for a dialog in which the user picks one source slip by number from the Mit, Jyu
' (OrderNoBox), Uri or Htu box, then searches it and copies selected rows. Typing a number and
' pressing Enter runs that box's Validating routine. It resolves the number through GetDenpyoLst
' into the shared m_Target (slip kind, data number, name, currency) before SearchData is called.
' Space, F4, a full-width space or opening the dropdown shows a lookup screen instead, whose pick
' fills m_Target the same way. Window state, bounds and column widths are read from the program's
' ini file on Load and written back on FormClosing.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Spreadsheet


Partial Public Class FRM_FK28_MEISAICOPY
    Inherits System.Windows.Forms.Form

    ' ---------------------------------------------------------------------------
    ' 定数
    ' ---------------------------------------------------------------------------

    ' ---------------------------------------------------------------------------
    ' フォームの変数
    ' ---------------------------------------------------------------------------

#Region "画面初期処理 EVENT"
    ''' <summary>
    ''' Initializes the form, restores column widths, then restores the window from the ini section
    ''' named after the form. Any failure ends in the Finally block, which shows the message and
    ''' aborts the dialog.
    ''' </summary>
    Private Sub FRM_FK28_MEISAICOPY_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""

        Try
            'フォームの初期化
            If MyInitialize(strMsg) <> 0 Then
                ' Exit Sub inside Try still runs Finally, so any message MyInitialize left in
                ' strMsg is shown and DialogResult becomes Abort. The window layout is not
                ' restored in that case.
                Exit Sub
            End If

            RestoreColWidth()

            'ウィンドウの位置復元
            Dim sWK As String = ""
            Dim lWKState As Integer
            ' A missing or non-numeric WindowState sends the form to the Right/Top position
            ' through COM09_LocateForm. The same happens for a saved Minimized state, so the form
            ' never reopens minimized.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", sWK) = 0 Then
                If IsNumeric(sWK) Then
                    lWKState = CInt(sWK)
                    If lWKState = FormWindowState.Minimized Then
                        Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                    ElseIf lWKState = FormWindowState.Maximized Then
                        ' When the saved state is Maximized, the saved Left/Top/Width/Height are
                        ' ignored. FormClosing stored the maximized bounds in them anyway.
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        ' Normal state: each bound is restored on its own, so a missing or
                        ' non-numeric key keeps the designer value for that bound only. For
                        ' example, WindowState "0" with GamenLeft "120" and no GamenTop moves only
                        ' Left.
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", sWK) = 0 Then
                            If IsNumeric(sWK) Then
                                Me.Left = CInt(sWK)
                            End If
                        End If
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", sWK) = 0 Then
                            If IsNumeric(sWK) Then
                                Me.Top = CInt(sWK)
                            End If
                        End If
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", sWK) = 0 Then
                            If IsNumeric(sWK) Then
                                Me.Width = CInt(sWK)
                            End If
                        End If
                        If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", sWK) = 0 Then
                            If IsNumeric(sWK) Then
                                Me.Height = CInt(sWK)
                            End If
                        End If
                    End If
                Else
                    Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                End If
            Else
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
            End If

            ' Both labels start hidden whatever the saved layout.
            lblTorisk_Title.Visible = False
            lblToriskNm.Visible = False

            ' Finally still runs on this path, but strMsg is empty, so no message appears and
            ' DialogResult is left alone.
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this handler, so the message ends with the form's
            ' class name and the handler name.
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Setting DialogResult on a form shown with ShowDialog closes it, so a failed
                ' initialization closes the dialog with Abort.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    '---------------------------------------------------------------------------
    '機能：フォームの使用許可が変わった時
    '
    '引数：sender：向こうから来たオブジェクト
    '      e：イベントクラス
    '
    '戻値：なし
    '
    '備考：
    '---------------------------------------------------------------------------
    Private Sub FRM_FK28_MEISAICOPY_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        'プログレスバーのON/OFF
        If Me.Enabled = True Then
            ' The busy indicator follows Enabled. Disabling the form starts the wait cursor and
            ' progress animation, and any code that disables the form must enable it again to stop
            ' them.
            Me.Cursor = Cursors.Default
            Me.Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor
            Me.Ani_ProgressRev1.StartDsp()
        End If
    End Sub
#End Region

#Region "画面項目制御 EVENT"
    '---------------------------------------------------------------------------
    '機能：キーが押された時(フォーム全体に設定／押されるキーはフォームのKeyPreviewプロパティにより異なる)
    '
    '引数：sender：向こうから来たオブジェクト
    '      e：イベントクラス
    '
    '戻値：なし
    '
    '備考：
    '---------------------------------------------------------------------------
    Private Sub FRM_FK28_MEISAICOPY_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut acts only while its button is enabled. Focusing the button first moves
        ' focus out of a number box, which raises that box's Validating, so m_Target is current
        ' before the action runs.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F1 '検索ボタンクリック
                If btnSearch.Enabled = True Then
                    e.Handled = True
                    btnSearch.Focus()
                    ' The KeyEventArgs is passed as the click handler's EventArgs. Handled is set
                    ' first, so the F1 key is not processed further.
                    Call btnSearch_Click(sender, e)
                End If
            Case System.Windows.Forms.Keys.A
                If e.Alt = True And btnAll.Enabled = True Then
                    e.Handled = True
                    btnAll.Focus()
                    ' Alt+A marks every row and Alt+C clears every mark, the same as the two
                    ' buttons.
                    Call SelectRowsAllOrNone(True)
                End If
            Case System.Windows.Forms.Keys.C
                If e.Alt = True And btnNone.Enabled = True Then
                    e.Handled = True
                    btnNone.Focus()
                    Call SelectRowsAllOrNone(False)
                End If
            Case System.Windows.Forms.Keys.F5          'OKボタンクリック
                If btnCopy.Enabled = True Then
                    e.Handled = True
                    btnCopy.Focus()
                    ' F5 calls SelectData directly rather than going through a click handler.
                    Call SelectData()
                End If
            Case System.Windows.Forms.Keys.Escape           '台帳取消
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()
                    ' Closing through Esc still runs FormClosing, so the layout is saved.
                    Me.Close()
                End If
        End Select
    End Sub
#End Region

#Region "画面終了処理 EVENT"
    '---------------------------------------------------------------------------
    '機能：フォームがクローズされる時
    '
    '引数：sender：向こうから来たオブジェクト
    '      e：イベントクラス
    '
    '戻値：なし
    '
    '備考：
    '---------------------------------------------------------------------------
    Private Sub FRM_FK28_MEISAICOPY_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Column widths are saved first, then the window state and the four bounds. Any exception
        ' is swallowed, so a failure to write the ini file never stops the form from closing.
        Try
            'ウィンドウの列幅情報、位置・サイズ情報の保存
            SaveColWidth()
            ' CStr of the enum gives its number, e.g. Maximized becomes "2". Load reads it back
            ' with IsNumeric and CInt.
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "ユーザー定義イベント"
    '---------------------------------------------------------------------------
    '機能：伝票検索時のキーチェック
    '
    '引数：sender：向こうから来たオブジェクト
    '      e：イベントクラス
    '
    '戻値：なし
    '
    '備考：全角スペースは半角にして後処理を流す
    '---------------------------------------------------------------------------
    Private Sub txtDenNo_KeyPress(sender As Object, e As KeyPressEventArgs) _
        Handles OrderNoBox.KeyPress, txtUriNo.KeyPress, txtSirNo.KeyPress, txtHtuNo.KeyPress, txtMitNo.KeyPress

        ' Handled = True keeps the full-width space out of the box. The box's own KeyDown then
        ' gets a synthetic Space, so the lookup screen opens just as with a half-width space.
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True
            Dim ex As New KeyEventArgs(Keys.Space)
            ' Dispatch compares control names. A sender whose name matches none of the five boxes
            ' does nothing, and the character is still swallowed.
            Select Case CType(sender, Control).Name
                Case Me.txtMitNo.Name
                    txtMitNo_KeyDown(sender, ex)
                Case Me.OrderNoBox.Name
                    txtJyuNo_KeyDown(sender, ex)
                Case Me.txtUriNo.Name
                    txtUriNo_KeyDown(sender, ex)
                Case Me.txtHtuNo.Name
                    txtHtuNo_KeyDown(sender, ex)
                Case Me.txtSirNo.Name
                    txtSirNo_KeyDown(sender, ex)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Opening the dropdown of any number box is cancelled and replaced by an F4 key press, which
    ''' opens the lookup screen instead of the built-in dropdown.
    ''' </summary>
    Private Sub txtDenNo_DropDownOpening(sender As Object, e As DropDownOpeningEventArgs) _
        Handles OrderNoBox.DropDownOpening, txtUriNo.DropDownOpening, txtSirNo.DropDownOpening, txtHtuNo.DropDownOpening, txtMitNo.DropDownOpening

        ' The event args are treated as CancelEventArgs so that the built-in dropdown can be
        ' cancelled.
        DirectCast(e, System.ComponentModel.CancelEventArgs).Cancel = True
        Dim ex As New KeyEventArgs(Keys.F4)
        Select Case CType(sender, Control).Name
            Case Me.txtMitNo.Name
                txtMitNo_KeyDown(sender, ex)
            Case Me.OrderNoBox.Name
                txtJyuNo_KeyDown(sender, ex)
            Case Me.txtUriNo.Name
                txtUriNo_KeyDown(sender, ex)
            Case Me.txtHtuNo.Name
                txtHtuNo_KeyDown(sender, ex)
            Case Me.txtSirNo.Name
                txtSirNo_KeyDown(sender, ex)
        End Select
    End Sub

    ''' <summary>
    ''' Enter resolves and searches, and Space or F4 opens the lookup screen. Any exception is
    ''' caught and shown with the handler name.
    ''' </summary>
    Private Sub txtMitNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtMitNo.KeyDown
        Dim MyMsg As String = ""
        Dim objList As New List(Of FK03Mit.gtypFK03Mit)
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If txtMitNo.ReadOnly = False Then
                        ' Focus has not left the box yet, so Validating has not fired. Calling it
                        ' here resolves the typed number into m_Target now. Its e argument is
                        ' never read, so Nothing is passed.
                        txtMitNo_Validating(sender, Nothing)
                        ' Validating blanks the box when the number is empty, not found or fails.
                        ' In those cases no search runs, and Enter falls through to the focus move
                        ' below.
                        If txtMitNo.Text.Trim() <> "" Then
                            e.Handled = True
                            Call SearchData()
                        End If
                    End If
                    ' Handled is still False only when no search ran (read-only or empty box), so
                    ' Enter then acts like Tab. e.Shift = False gives the direction, so
                    ' Shift+Enter moves backwards.
                    If e.Handled = False Then
                        e.Handled = True
                        Call SetFocusToNextControl(Me, CType(sender, Control), e.Shift = False, CType(sender, Control).TabStop, True)
                    End If
                Case Keys.Space, Keys.F4
                    ' The key is consumed even for a read-only box, so no space is ever typed.
                    e.Handled = True
                    If txtMitNo.ReadOnly = True Then Exit Sub
                    ' ----------------------------------------------------------
                    '参照画面表示
                    ' ----------------------------------------------------------
                    Call FK03Mit.EndSansyo() '参照画面が表示されていれば閉じる
                    Dim myFrm As Form = Me
                    ' Only a return of 0 is acted on, and only the first picked item is used. Any
                    ' other result leaves the box text and m_Target unchanged.
                    Select Case FK03Mit.ShowSansyo(myFrm, objList, FK03Mit.genmFK03MitStateBit.Any, FK03Mit.genmFK03InitialCond_JyuRelayFl.Any, False, False, FK03Mit.genmFK03MitInitialCond_LogData.OutOfUse, FK03Mit.genmFK03MitApprovalStateBit.Any)
                        Case 0
                            txtMitNo.Text = objList.Item(0).MIT_NO
                            ' Clearing Modified stops the Validating that fires when focus later
                            ' leaves the box from querying again and overwriting the picked slip.
                            txtMitNo.Modified = False

                            ' m_Target is shared by all the number boxes, so the slip resolved
                            ' last decides the kind and data number that SearchData gets.
                            With m_Target
                                .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Mit
                                .DATA_NO = objList.Item(0).MDATA_NO
                                .TORISK_NM1 = objList.Item(0).TOKSK_NM1
                                .TUKA_CD = objList.Item(0).TUKA_CD
                            End With

                            Call SearchData()
                    End Select
                    ' EndSansyo runs both before and after ShowSansyo, so no lookup screen is left
                    ' open from this or an earlier request.
                    Call FK03Mit.EndSansyo() '参照画面が表示されていれば閉じる
            End Select
        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            MyMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            If MyMsg <> "" Then
                MessageBox.Show(MyMsg, "売上入力",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when the user edited the text. Blank text clears m_Target, even if m_Target
    ''' currently holds a slip picked from another box.
    ''' </summary>
    Private Sub txtMitNo_Validating(sender As Object, e As EventArgs) Handles txtMitNo.Validating
        Dim strMsg As String = ""
        Dim lngRec As Integer

        Dim MyList As New List(Of CLS_D01_Mit.gtypMitHd)

        If txtMitNo.Modified = True Then
            If Trim(txtMitNo.Text) = "" Then
                txtMitNo.Text = ""
                m_Target.Initialize()
            Else
                ' From and To are both set to the typed text, so the query asks for exactly that
                ' number. Rows come newest first by DEN_YMD, then MDATA_NO.
                With _mitClass.m_Joken
                    .Initialize()
                    .MitNo_Fr = txtMitNo.Text
                    .MitNo_To = txtMitNo.Text
                    .OrderBy = "MH.DEN_YMD DESC, MH.MDATA_NO DESC"
                End With
                lngRec = _mitClass.GetDenpyoLst(MyList, strMsg, True)
                ' A return of 0 means rows were found. With one row r stays 0. With several,
                ' ShowSansyoForMitNo lets the user choose and sets r; e.g. three matches open a
                ' picker, and choosing the second gives r = 1.
                If lngRec = 0 Then
                    Dim r As Integer = 0
                    If MyList.Count > 1 Then
                        Call ShowSansyoForMitNo(MyList, r)
                    End If
                    ' The box is overwritten with the stored number of the chosen row, replacing
                    ' whatever was typed.
                    txtMitNo.Text = MyList(r).MIT_NO
                    With m_Target
                        .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Mit
                        .DATA_NO = MyList(r).MDATA_NO
                        .TORISK_NM1 = MyList(r).TOKSK_NM1
                        .TUKA_CD = MyList(r).TUKA_CD
                    End With

                ElseIf lngRec = 15 Then
                    txtMitNo.Text = ""
                    m_Target.Initialize()
                Else
                    txtMitNo.Text = ""
                    m_Target.Initialize()
                    MessageBox.Show(strMsg, "売上入力",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            ' Reset in every branch, so a second Validating (Enter, then leaving the box) does not
            ' query again.
            txtMitNo.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the Mit box, but for OrderNoBox with the Jyu lookup and Jyu slip kind.
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles OrderNoBox.KeyDown
        Dim MyMsg As String = ""
        Dim objList As New List(Of FK03Jyu.gtypFK03Jyu)
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If OrderNoBox.ReadOnly = False Then
                        ' Resolves the typed number now, because Validating only fires when focus
                        ' leaves the box.
                        txtJyuNo_Validating(sender, Nothing)
                        If OrderNoBox.Text.Trim() <> "" Then
                            e.Handled = True
                            Call SearchData()
                        End If
                    End If
                    If e.Handled = False Then
                        e.Handled = True
                        Call SetFocusToNextControl(Me, CType(sender, Control), e.Shift = False, CType(sender, Control).TabStop, True)
                    End If
                Case Keys.Space, Keys.F4
                    e.Handled = True
                    If OrderNoBox.ReadOnly = True Then Exit Sub
                    ' ----------------------------------------------------------
                    '参照画面表示
                    ' ----------------------------------------------------------
                    Call FK03Jyu.EndSansyo() '参照画面が表示されていれば閉じる
                    Dim myFrm As Form = Me

                    ' A result of 0 means a row was picked, and its JDATA_NO becomes the data
                    ' number in m_Target.
                    Select Case FK03Jyu.ShowSansyo(myFrm, objList, FK03Jyu.genmFK03InitialCond_SyukkaFl.Any, False, False, FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse, FK03Jyu.genmFK03JyuApprovalStateBit.Any)
                        Case 0
                            OrderNoBox.Text = objList.Item(0).JYU_NO
                            ' Cleared so a later Validating does not query again and replace the
                            ' picked slip.
                            OrderNoBox.Modified = False

                            With m_Target
                                .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Jyu
                                .DATA_NO = objList.Item(0).JDATA_NO
                                .TORISK_NM1 = objList.Item(0).TOKSK_NM1
                                .TUKA_CD = objList.Item(0).TUKA_CD
                            End With

                            Call SearchData()
                    End Select
                    Call FK03Jyu.EndSansyo() '参照画面が表示されていれば閉じる
            End Select
        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            MyMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            If MyMsg <> "" Then
                MessageBox.Show(MyMsg, "売上入力",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same rules as txtMitNo_Validating: blank clears m_Target, code 15 clears silently, other
    ''' codes clear and show the message.
    ''' </summary>
    Private Sub txtJyuNo_Validating(sender As Object, e As EventArgs) Handles OrderNoBox.Validating
        Dim strMsg As String = ""
        Dim lngRec As Integer

        Dim MyList As New List(Of CLS_D06_Jyu.gtypJyuHd)

        If OrderNoBox.Modified = True Then
            If Trim(OrderNoBox.Text) = "" Then
                OrderNoBox.Text = ""
                m_Target.Initialize()
            Else
                ' Exact-number query through _jyuClass, newest first by DEN_YMD, then JDATA_NO.
                ' Duplicates go to ShowSansyoForJyuNo.
                With _jyuClass.m_Joken
                    .Initialize()
                    .JyuNo_Fr = OrderNoBox.Text
                    .JyuNo_To = OrderNoBox.Text
                    .OrderBy = "JH.DEN_YMD DESC, JH.JDATA_NO DESC"
                End With
                lngRec = _jyuClass.GetDenpyoLst(MyList, strMsg, True)
                If lngRec = 0 Then
                    Dim r As Integer = 0
                    If MyList.Count > 1 Then
                        Call ShowSansyoForJyuNo(MyList, r)
                    End If
                    OrderNoBox.Text = MyList(r).JYU_NO
                    With m_Target
                        .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Jyu
                        .DATA_NO = MyList(r).JDATA_NO
                        .TORISK_NM1 = MyList(r).TOKSK_NM1
                        .TUKA_CD = MyList(r).TUKA_CD
                    End With

                ElseIf lngRec = 15 Then
                    OrderNoBox.Text = ""
                    m_Target.Initialize()
                Else
                    OrderNoBox.Text = ""
                    m_Target.Initialize()
                    MessageBox.Show(strMsg, "売上入力",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            ' Reset so the query runs only once per edit.
            OrderNoBox.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Same flow for the Uri box. DEN_NO is not a string here, so it is converted with CStr before
    ''' it is shown.
    ''' </summary>
    Private Sub txtUriNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUriNo.KeyDown
        Dim MyMsg As String = ""
        Dim objList As New List(Of FK03Uri.gtypFK03Uri)
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If txtUriNo.ReadOnly = False Then
                        ' Resolves the typed number into m_Target before the search, as in the
                        ' other boxes.
                        txtUriNo_Validating(sender, Nothing)
                        If txtUriNo.Text.Trim() <> "" Then
                            e.Handled = True
                            Call SearchData()
                        End If
                    End If
                    If e.Handled = False Then
                        e.Handled = True
                        Call SetFocusToNextControl(Me, CType(sender, Control), e.Shift = False, CType(sender, Control).TabStop, True)
                    End If
                Case Keys.Space, Keys.F4
                    e.Handled = True
                    If txtUriNo.ReadOnly = True Then Exit Sub
                    ' ----------------------------------------------------------
                    '参照画面表示
                    ' ----------------------------------------------------------
                    Call FK03Uri.EndSansyo() '参照画面が表示されていれば閉じる
                    Dim myFrm As Form = Me

                    ' Only a 0 result updates the box and m_Target, using DATA_NO as the data
                    ' number.
                    Select Case FK03Uri.ShowSansyo(myFrm, objList, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse, FK03Uri.genmFK03UriApprovalStateBit.Any)
                        Case 0
                            txtUriNo.Text = CStr(objList.Item(0).DEN_NO)
                            txtUriNo.Modified = False

                            With m_Target
                                .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Uri
                                .DATA_NO = objList.Item(0).DATA_NO
                                .TORISK_NM1 = objList.Item(0).TOKSK_NM1
                                .TUKA_CD = objList.Item(0).TUKA_CD
                            End With

                            Call SearchData()
                    End Select
                    Call FK03Uri.EndSansyo() '参照画面が表示されていれば閉じる
            End Select
        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            MyMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            If MyMsg <> "" Then
                MessageBox.Show(MyMsg, "売上入力",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Queries through m_clsUri with DenNo_Fr and DenNo_To both set to the typed text. Results come
    ''' newest first by DEN_YMD, then DATA_NO.
    ''' </summary>
    Private Sub txtUriNo_Validating(sender As Object, e As EventArgs) Handles txtUriNo.Validating
        Dim strMsg As String = ""
        Dim lngRec As Integer

        Dim MyList As New List(Of CLS_D11_Uri.gtypUriHd)

        If txtUriNo.Modified = True Then
            If Trim(txtUriNo.Text) = "" Then
                txtUriNo.Text = ""
                m_Target.Initialize()
            Else
                With m_clsUri.m_Joken
                    .Initialize()
                    .DenNo_Fr = txtUriNo.Text
                    .DenNo_To = txtUriNo.Text
                    .OrderBy = "UH.DEN_YMD DESC, UH.DATA_NO DESC"
                End With
                lngRec = m_clsUri.GetDenpyoLst(MyList, strMsg, True)
                If lngRec = 0 Then
                    Dim r As Integer = 0
                    ' Several matching slips go to ShowSansyoForUriNo to choose one; a single
                    ' match uses index 0.
                    If MyList.Count > 1 Then
                        Call ShowSansyoForUriNo(MyList, r)
                    End If
                    ' CStr is needed because DEN_NO is not a string. The box then shows the stored
                    ' form of the number.
                    txtUriNo.Text = CStr(MyList(r).DEN_NO)
                    With m_Target
                        .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Uri
                        .DATA_NO = MyList(r).DATA_NO
                        .TORISK_NM1 = MyList(r).TOKSK_NM1
                        .TUKA_CD = MyList(r).TUKA_CD
                    End With

                ElseIf lngRec = 15 Then
                    txtUriNo.Text = ""
                    m_Target.Initialize()
                Else
                    txtUriNo.Text = ""
                    m_Target.Initialize()
                    MessageBox.Show(strMsg, "売上入力",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            ' Reset so the query runs only once per edit.
            txtUriNo.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Same flow for the Htu box. Its ShowSansyo call takes one more argument, 14, than the other
    ''' lookups.
    ''' </summary>
    Private Sub txtHtuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHtuNo.KeyDown
        Dim MyMsg As String = ""
        Dim objList As New List(Of FK03Htu.gtypFK03Htu)
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    If txtHtuNo.ReadOnly = False Then
                        ' Validating is called directly so that m_Target reflects the typed number
                        ' before SearchData.
                        txtHtuNo_Validating(sender, Nothing)
                        If txtHtuNo.Text.Trim() <> "" Then
                            e.Handled = True
                            Call SearchData()
                        End If
                    End If
                    If e.Handled = False Then
                        e.Handled = True
                        Call SetFocusToNextControl(Me, CType(sender, Control), e.Shift = False, CType(sender, Control).TabStop, True)
                    End If
                Case Keys.Space, Keys.F4
                    e.Handled = True
                    If txtHtuNo.ReadOnly = True Then Exit Sub
                    ' ----------------------------------------------------------
                    '参照画面表示
                    ' ----------------------------------------------------------
                    Call FK03Htu.EndSansyo() '参照画面が表示されていれば閉じる
                    Dim myFrm As Form = Me

                    ' Only a 0 result updates the box and m_Target. Cancelling the lookup leaves
                    ' both unchanged.
                    Select Case FK03Htu.ShowSansyo(myFrm, objList, FK03Htu.genmFK03InitialCond_NyuukaFl.Any, 14, False, False, FK03Htu.genmFK03HtuInitialCond_LogData.OutOfUse, FK03Htu.genmFK03HtuApprovalStateBit.Any)
                        Case 0
                            txtHtuNo.Text = objList.Item(0).HTU_NO
                            txtHtuNo.Modified = False

                            With m_Target
                                .DenpyoType = MDL_FK28_MEISAICOPY.genmFK28DenpyoType.Htu
                                .DATA_NO = objList.Item(0).HDATA_NO
                                ' For this kind, the name in m_Target comes from SIRSK_NM1, while
                                ' the other three kinds use TOKSK_NM1.
                                .TORISK_NM1 = objList.Item(0).SIRSK_NM1
                                .TUKA_CD = objList.Item(0).TUKA_CD
                            End With

                            Call SearchData()
                    End Select
                    ' Closes any lookup screen still open, whether or not a slip was picked.
                    Call FK03Htu.EndSansyo() '参照画面が表示されていれば閉じる
            End Select
        Catch ex As Exception
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            MyMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stFrame.GetMethod().Name
        Finally
            If MyMsg <> "" Then
                MessageBox.Show(MyMsg, "売上入力",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


#End Region
End Class
