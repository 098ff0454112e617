' Lets a user edit one staff member's approval settings for one slip type. The settings are a
' no-approval amount limit, a level-1 limit with main and deputy approvers, and level-2 approvers.
' Before showing the form, the caller fills the public m_ApprovalInfo with the stored Old_*
' values, TanCd, TanNm and ApprovalDenpyo. Load copies these to the controls, and OK copies the
' controls back into the New_* fields, sets Henkou when any of them differs, and closes with
' DialogResult.OK. SeekDenpyo counts that staff member's slips of the chosen type whose
' APPROVAL_FL is neither 0 nor 4, and Load and FncErrCheck enable OK only when that count is zero.
' The copy button switches TanCd to another staff member picked in FRM_M29_004 and loads that
' member's stored settings through SeekTanto into the Old_* baseline.
Imports GrapeCity.Win.Editors
Imports System.Text
Public Class ApproverSettingsForm
#Region "型宣言"
    ''' <summary>
    ''' Carries the settings into and out of the form. Old_* hold the values stored before editing,
    ''' and New_* are filled by btnOk_Click from the controls. Each flag holds 1 for on and 0 for
    ''' off.
    ''' </summary>
    Public Structure typApprovalInfo
        ''' <summary>担当者(登録)</summary>
        Public TanCd As String
        ''' <summary>担当者名</summary>
        Public TanNm As String
        ''' <summary>伝票種類(登録)</summary>
        Public ApprovalDenpyo As String
        ''' <summary>承認なしﾌﾗｸﾞ</summary>
        Public New_NotApprovalFl As Integer
        ''' <summary>承認なし金額</summary>
        Public New_NotApprovalKin As Decimal
        ''' <summary>承認レベル１ﾌﾗｸﾞ</summary>
        Public New_FirstApprovalFl As Integer
        ''' <summary>承認レベル１金額</summary>
        Public New_FirstApprovalKin As Decimal
        ''' <summary>承認レベル１承認者</summary>
        Public New_FirstApproverMain As String
        ''' <summary>承認レベル１代理承認者</summary>
        Public New_FirstApproverSub As String
        ''' <summary>承認レベル2ﾌﾗｸﾞ</summary>
        Public New_EndApprovalFl As Integer
        ''' <summary>承認レベル2金額</summary>
        Public New_EndApprovalKin As Decimal
        ''' <summary>承認レベル2承認者</summary>
        Public New_EndApproverMain As String
        ''' <summary>承認レベル2代理承認者</summary>
        Public New_EndApproverSub As String
        ''' <summary>承認なしﾌﾗｸﾞ(元)</summary>
        Public Old_NotApprovalFl As Integer
        ''' <summary>承認なし金額(元)</summary>
        Public Old_NotApprovalKin As Decimal
        ''' <summary>承認レベル１ﾌﾗｸﾞ(元)</summary>
        Public Old_FirstApprovalFl As Integer
        ''' <summary>承認レベル１金額</summary>
        Public Old_FirstApprovalKin As Decimal
        ''' <summary>承認レベル１承認者</summary>
        Public Old_FirstApproverMain As String
        ''' <summary>承認レベル１代理承認者</summary>
        Public Old_FirstApproverSub As String
        ''' <summary>承認レベル2ﾌﾗｸﾞ</summary>
        Public Old_EndApprovalFl As Integer
        ''' <summary>承認レベル2金額</summary>
        Public Old_EndApprovalKin As Decimal
        ''' <summary>承認レベル2承認者</summary>
        Public Old_EndApproverMain As String
        ''' <summary>承認レベル2代理承認者</summary>
        Public Old_EndApproverSub As String
        ''' <summary>データ件数</summary>
        Public RowCount As Integer
        ''' <summary>変更フラグ</summary>
        Public Henkou As Boolean
    End Structure
#End Region

#Region "変数"
    ''' <summary>
    ''' Assignments inside the With m_ApprovalInfo blocks below change this field in place, because
    ''' it is a field and not a local copy.
    ''' </summary>
    Public m_ApprovalInfo As typApprovalInfo
    ''' <summary>
    ''' 複写用ﾃﾞｰﾀ取得用DS
    ''' </summary>
    ''' <remarks></remarks>
    Public m_ds As DataSet

    ''' <summary>
    ''' 担当者情報格納用DT
    ''' </summary>
    ''' <remarks></remarks>
    Public m_dtTanto As DataTable

#End Region

    Public Sub New()
        InitializeComponent()
        Dim strSAPErrMsg As String = "" 'メッセージ

        Try
            ' Starts with no help text; ShowSetumei fills it as controls receive focus.
            lblSetumei.Text = ""
        Catch ex As Exception
            ' StackTrace(False).GetFrame(0) is the frame of the method running this line, so the
            ' message names this type and method. Every handler in the form builds its error
            ' message the same way and shows it from Finally.
            Dim objST As New System.Diagnostics.StackTrace(False)
            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)
            strSAPErrMsg = ex.Message & vbCrLf & vbCrLf &
                                    objSF.GetMethod.ReflectedType.ToString & vbNewLine & _
                                    objSF.GetMethod.Name
        Finally
            If strSAPErrMsg <> "" Then
                MessageBox.Show(strSAPErrMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "フォームイベント"
    Private Sub FRM_M32_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Copies the caller's stored settings into the controls, then checks for pending slips to
        ' decide whether OK may be used. Errors are still shown from Finally when the method
        ' leaves through Exit Sub, including a failed SeekDenpyo.
        Const ThisMethod As String = "FRM_M32_003_Load"
        Dim strSAPErrMsg As String = "" 'メッセージ

        Try
            Dim strtablnm As String         'DB該当テーブル名
            Dim blnHenkouFl As Boolean      '変更フラグ
            '**************************
            'ｼｮｰﾄｶｯﾄｷｰの設定
            '**************************
            SetShortcuts(Me, Me.GcShortcut1,
                         New String() _
                         {txtNotApprovalKin.Name, txtFirstApprovalKin.Name, txtEndApprovalKin.Name, txtFirstApproverMain.Name, txtEndApproverMain.Name, txtFirstApproverSub.Name, txtEndApproverSub.Name}, True)
            With Me.m_ApprovalInfo
                ' A blank staff code is replaced by a fixed placeholder before it is used in the
                ' pending-slip query below.
                If Trim(.TanCd) = "" Then
                    .TanCd = "----dummy----"             ''''性能のため
                End If
                lblTanNm.Text = .TanNm
                '初期値設定
                chkNotApprovalFl.Checked = (.Old_NotApprovalFl)
                txtNotApprovalKin.Value = .Old_NotApprovalKin
                chkFirstApprovalFl.Checked = (.Old_FirstApprovalFl)
                txtFirstApprovalKin.Value = .Old_FirstApprovalKin
                txtFirstApproverMain.Text = .Old_FirstApproverMain
                txtFirstApproverMain.CdCheck()
                txtFirstApproverSub.Text = .Old_FirstApproverSub
                txtFirstApproverSub.CdCheck()
                ' Level 2 is not loaded from the stored values: its box is always checked and its
                ' limit is fixed at 99999999999, which FncErrCheck also uses as the upper bound
                ' for the other limits. A stored Old_EndApprovalFl or Old_EndApprovalKin that
                ' differs from these therefore marks Henkou when OK is pressed.
                chkEndApprovalFl.Checked = True
                txtEndApprovalKin.Value = 99999999999D
                txtEndApproverMain.Text = .Old_EndApproverMain
                txtEndApproverMain.CdCheck()
                txtEndApproverSub.Text = .Old_EndApproverSub
                txtEndApproverSub.CdCheck()

                ' Only btnOk_Click raises it again.
                .Henkou = False 'これから変更があるかチェック

                '登録中伝票チェック
                strtablnm = ""
                blnHenkouFl = False
                ' Maps the slip type code to the header table to search. FncErrCheck uses the same
                ' mapping, and btnFukusya_Click maps the same five codes to column prefixes, so a
                ' new slip type belongs in all three places. A code outside the five leaves the
                ' table name empty.
                Select Case m_ApprovalInfo.ApprovalDenpyo
                    Case "C" : strtablnm = "D01_MIT_HD"
                    Case "4" : strtablnm = "D06_JYU_HD"
                    Case "5" : strtablnm = "D11_URI_HD"
                    Case "0" : strtablnm = "D21_HTU_HD"
                    Case "1" : strtablnm = "D31_SIR_HD"
                End Select
                ' A nonzero return means SeekDenpyo caught an exception, and its message is left
                ' in strSAPErrMsg for Finally. A query that fails without an exception returns 0
                ' with the message set, so the lines below still run with the flag False and the
                ' message is still shown.
                If SeekDenpyo(m_ApprovalInfo.TanCd.Trim,
                              strtablnm, blnHenkouFl, strSAPErrMsg) <> 0 Then
                    Exit Sub
                End If

                ' OK is usable only when no pending slips remain; otherwise lblErrMsg is shown
                ' instead.
                btnOK.Enabled = blnHenkouFl
                If blnHenkouFl Then
                    lblErrMsg.Visible = False
                Else
                    lblErrMsg.Visible = True
                End If
            End With

            ' Called directly so the inputs' enabled state matches the loaded checkboxes. This
            ' also zeroes the amount and clears the approvers of any level whose box is unchecked.
            Call chkNotApprovalFl_CheckedChanged(Nothing, Nothing)
            Me.ActiveControl = chkNotApprovalFl
        Catch ex As Exception
            Dim objST As New System.Diagnostics.StackTrace(False)
            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)
            strSAPErrMsg = ex.Message & vbCrLf & vbCrLf &
                                    objSF.GetMethod.ReflectedType.ToString & vbNewLine & _
                                    objSF.GetMethod.Name
        Finally
            If strSAPErrMsg <> "" Then
                Me.Show()
                MessageBox.Show(strSAPErrMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub FRM_M32_003_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F5, F11 and Escape call the button handlers directly, so they run even while a button is
        ' disabled. btnOk_Click still refuses through FncErrCheck when pending slips remain.
        Select Case e.KeyCode
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
            Case Keys.F11
                e.Handled = True
                btnFukusya_Click(Nothing, Nothing)
            Case Keys.Escape
                e.Handled = True
                btnClose_Click(Nothing, Nothing)

            Case Keys.Enter
                ' Enter moves focus along a fixed chain: txtNotApprovalKin jumps to
                ' chkFirstApprovalFl and txtFirstApproverSub jumps to the level-2 main approver.
                ' The level-2 amount is never in the chain, and Enter on any control not listed
                ' does nothing.
                Select Case ActiveControl.Name
                    Case txtNotApprovalKin.Name
                        ActiveControl = chkFirstApprovalFl
                    Case txtFirstApprovalKin.Name
                        ActiveControl = txtFirstApproverMain
                    Case txtFirstApproverMain.Name
                        ActiveControl = txtFirstApproverSub
                    Case txtFirstApproverSub.Name
                        ActiveControl = txtEndApproverMain
                    Case txtEndApproverMain.Name
                        ActiveControl = txtEndApproverSub
                    Case txtEndApproverSub.Name
                        ActiveControl = btnOK
                    Case Else
                        Exit Sub
                End Select
        End Select
    End Sub
#End Region

    Private Sub NrmCtl_GetForcus(sender As Object, e As System.EventArgs) _
    Handles txtFirstApproverMain.GotFocus, txtFirstApproverSub.GotFocus, txtEndApproverMain.GotFocus,
        txtEndApproverSub.GotFocus, txtNotApprovalKin.GotFocus, txtFirstApprovalKin.GotFocus,
        chkNotApprovalFl.GotFocus, chkFirstApprovalFl.GotFocus, btnOK.GotFocus, btnClose.GotFocus, btnFukusya.GotFocus
        ' Passes the focused control's Name to ShowSetumei; a control added to this handler also
        ' needs a matching Case there.
        Call ShowSetumei(DirectCast(sender, Control).Name)
    End Sub

#Region "コマンドイベント"
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Validates first, then copies the controls into the New_* fields and compares each with
        ' its Old_* value. A failed check leaves the form open; on success the dialog closes with
        ' OK.
        Const ThisMethod As String = "btnOK_Click"
        Dim strSAPErrMsg As String = "" 'メッセージ
        Dim lngReturn As Integer = -255

        Try
            '*********************************************************************
            'エラーチェック
            '*********************************************************************
            If FncErrCheck() < 0 Then
                ' FncErrCheck returns -255 on any failed rule and has already shown any message,
                ' so nothing more is shown here.
                Exit Sub
            End If

            ' Assignments inside this With change m_ApprovalInfo in place.
            With m_ApprovalInfo
                'チェック有りなら1なしなら0を設定
                If chkNotApprovalFl.Checked Then
                    .New_NotApprovalFl = 1
                Else
                    .New_NotApprovalFl = 0
                End If

                .New_NotApprovalKin = txtNotApprovalKin.Value

                If chkFirstApprovalFl.Checked Then
                    .New_FirstApprovalFl = 1
                Else
                    .New_FirstApprovalFl = 0
                End If

                .New_FirstApprovalKin = txtFirstApprovalKin.Value
                .New_FirstApproverMain = txtFirstApproverMain.Text
                .New_FirstApproverSub = txtFirstApproverSub.Text

                If chkEndApprovalFl.Checked Then
                    .New_EndApprovalFl = 1
                Else
                    .New_EndApprovalFl = 0
                End If

                .New_EndApprovalKin = txtEndApprovalKin.Value
                .New_EndApproverMain = txtEndApproverMain.Text
                .New_EndApproverSub = txtEndApproverSub.Text

                '"未承認伝票が残っている場合は変更できません" をチェックする
                '変更されていたらフラグをたてる.
                If .Old_NotApprovalFl <> .New_NotApprovalFl Then
                    .Henkou = True
                End If
                If .Old_NotApprovalKin <> .New_NotApprovalKin Then
                    .Henkou = True
                End If
                If .Old_FirstApprovalFl <> .New_FirstApprovalFl Then
                    .Henkou = True
                End If
                If .Old_FirstApprovalKin <> .New_FirstApprovalKin Then
                    .Henkou = True
                End If
                If .Old_FirstApproverMain <> .New_FirstApproverMain Then
                    .Henkou = True
                End If
                If .Old_FirstApproverSub <> .New_FirstApproverSub Then
                    .Henkou = True
                End If
                If .Old_EndApprovalFl <> .New_EndApprovalFl Then
                    .Henkou = True
                End If
                If .Old_EndApprovalKin <> .New_EndApprovalKin Then
                    .Henkou = True
                End If
                If .Old_EndApproverMain <> .New_EndApproverMain Then
                    .Henkou = True
                End If
                If .Old_EndApproverSub <> .New_EndApproverSub Then
                    .Henkou = True
                End If

            End With

            '*********************************************************************
            'データを更新する
            '*********************************************************************
            lngReturn = 0               '更新成功

        Catch ex As Exception
            Dim objST As New System.Diagnostics.StackTrace(False)
            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)
            strSAPErrMsg = ex.Message & vbCrLf & vbCrLf &
                                    objSF.GetMethod.ReflectedType.ToString & vbNewLine & _
                                    objSF.GetMethod.Name
        Finally
            ' An exception leaves lngReturn at -255, so the form stays open and only the message
            ' is shown.
            If lngReturn = 0 Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            ElseIf strSAPErrMsg <> "" Then
                MessageBox.Show(strSAPErrMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 複写処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFukusya_Click(sender As Object, e As EventArgs) Handles btnFukusya.Click
        Const ThisMethod As String = "btnFukusya_Click"
        Dim strSAPErrMsg As String = "" 'メッセージ
        Dim lngReturn As Integer = -255 '関数戻り値

        Try
            ' Opens FRM_M29_004 modally with the current staff member and stored approvers. On
            ' return, an empty m_CopyTanCd means the user cancelled; any other value is the staff
            ' member whose settings are edited from then on.
            Dim objFrmM29_004 As New FRM_M29_004
            Dim strtablnm As String         'DB該当テーブル名
            Dim blnHenkouFl As Boolean      '変更フラグ
            Dim drData As DataRow

            '受け渡し
            objFrmM29_004.m_SrcTanCd = m_ApprovalInfo.TanCd
            objFrmM29_004.m_SrcTanNm = m_ApprovalInfo.TanNm
            objFrmM29_004.m_SrcFirstAppproverMain = m_ApprovalInfo.Old_FirstApproverMain
            objFrmM29_004.m_SrcFirstAppproverSub = m_ApprovalInfo.Old_FirstApproverSub
            objFrmM29_004.m_SrcEndAppproverMain = m_ApprovalInfo.Old_EndApproverMain
            objFrmM29_004.m_SrcEndAppproverSub = m_ApprovalInfo.Old_EndApproverSub

            objFrmM29_004.ShowDialog()

            ' On cancel, the staff code and name are reset to the source values passed in, and the
            ' screen is left as it was.
            If objFrmM29_004.m_CopyTanCd = "" Then
                '取消なら担当者をもとに戻す
                m_ApprovalInfo.TanCd = objFrmM29_004.m_SrcTanCd
                m_ApprovalInfo.TanNm = objFrmM29_004.m_SrcTanNm
                Exit Sub
            Else
                ' From here on TanCd is the copy target, so OK, the pending-slip check and the
                ' self-approval checks all apply to that staff member.
                m_ApprovalInfo.TanCd = objFrmM29_004.m_CopyTanCd
                m_ApprovalInfo.TanNm = objFrmM29_004.m_CopyTanNm
                lblTanNm.Text = objFrmM29_004.m_CopyTanNm
            End If

            'コピー先を読み込む
            With Me.m_ApprovalInfo
                strtablnm = ""
                blnHenkouFl = False
                ' Same slip type codes as in Load, but mapped to the column prefix used in
                ' M29_TANTO. For type 5, SeekTanto reads URI_NOT_APPROVAL_FL, URI_NOT_APPROVAL_KIN
                ' and so on.
                Select Case m_ApprovalInfo.ApprovalDenpyo
                    Case "C" : strtablnm = "MIT_"
                    Case "4" : strtablnm = "JYU_"
                    Case "5" : strtablnm = "URI_"
                    Case "0" : strtablnm = "HTU_"
                    Case "1" : strtablnm = "SIR_"
                End Select
                ' A nonzero return means SeekTanto caught an exception; its message is shown by
                ' Finally.
                If SeekTanto(m_ApprovalInfo.TanCd.Trim, strtablnm,
                              blnHenkouFl, strSAPErrMsg) <> 0 Then
                    Exit Sub
                End If
                ' Only row 0 is read. If no row matched, the index fails and the Catch shows that
                ' exception's message.
                drData = m_dtTanto.Rows(0)
                ' The target's stored settings replace only the Old_* baseline. The controls keep
                ' the values on screen, so OK copies those values into New_* for the target, and
                ' Henkou compares them against the target's stored ones.
                .Old_NotApprovalFl = drData.Item(strtablnm & "NOT_APPROVAL_FL")
                .Old_NotApprovalKin = drData.Item(strtablnm & "NOT_APPROVAL_KIN")
                .Old_FirstApprovalFl = drData.Item(strtablnm & "FIRST_APPROVAL_FL")
                .Old_FirstApprovalKin = drData.Item(strtablnm & "FIRST_APPROVAL_KIN")
                .Old_FirstApproverMain = drData.Item(strtablnm & "FIRST_APPROVER_MAIN")
                .Old_FirstApproverSub = drData.Item(strtablnm & "FIRST_APPROVER_SUB")
                .Old_EndApprovalFl = drData.Item(strtablnm & "END_APPROVAL_FL")
                .Old_EndApprovalKin = drData.Item(strtablnm & "END_APPROVAL_KIN")
                .Old_EndApproverMain = drData.Item(strtablnm & "END_APPROVER_MAIN")
                .Old_EndApproverSub = drData.Item(strtablnm & "END_APPROVER_SUB")
                ' Reruns the pending-slip check for the new TanCd, which enables or disables OK,
                ' and reports any field rule the current entries break for that staff member.
                ' btnOk_Click runs it again before accepting.
                Call FncErrCheck()
            End With

        Catch ex As Exception
            Dim objST As New System.Diagnostics.StackTrace(False)
            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)
            strSAPErrMsg = ex.Message & vbCrLf & vbCrLf &
                                    objSF.GetMethod.ReflectedType.ToString & vbNewLine & _
                                    objSF.GetMethod.Name
        Finally
            ' lngReturn stays -255 in this method, so Finally only shows an error message and the
            ' dialog stays open after a copy.
            If lngReturn = 0 Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            ElseIf strSAPErrMsg <> "" Then
                MessageBox.Show(strSAPErrMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' フォームキャンセル処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Only the level-2 main approver is copied back before closing with Cancel; the other
        ' New_* fields keep what they already held.
        m_ApprovalInfo.New_EndApproverMain = txtEndApproverMain.Text
        Me.Close()
        Me.DialogResult = DialogResult.Cancel
    End Sub
#End Region

    ''' <summary>
    ''' エラーチェック
    ''' </summary>
    ''' <returns>
    ''' 0:正常
    ''' -1:エラー
    ''' </returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer
        ' Checks run in a fixed order and stop at the first failure, which sets the message and
        ' moves focus to the control concerned; Finally then shows the message. Returns 0 only
        ' when every check passes, otherwise -255.
        Const ThisMethod As String = "FncErrCheck"
        Dim strSAPErrMsg As String = "" 'メッセージ
        Dim lngReturn As Integer = -255

        Try
            Dim strtablnm As String         'DB該当テーブル名
            Dim blnHenkouFl As Boolean      '変更フラグ

            strtablnm = ""
            blnHenkouFl = False
            Select Case m_ApprovalInfo.ApprovalDenpyo
                Case "C" : strtablnm = "D01_MIT_HD"
                Case "4" : strtablnm = "D06_JYU_HD"
                Case "5" : strtablnm = "D11_URI_HD"
                Case "0" : strtablnm = "D21_HTU_HD"
                Case "1" : strtablnm = "D31_SIR_HD"
            End Select
            ' An exception in SeekDenpyo ends the checks with its message. A query that fails
            ' without one returns 0, so the checks continue with the flag False.
            If SeekDenpyo(m_ApprovalInfo.TanCd.Trim,
                              strtablnm, blnHenkouFl, strSAPErrMsg) <> 0 Then
                Exit Try
            End If
            btnOK.Enabled = blnHenkouFl
            If blnHenkouFl Then
                lblErrMsg.Visible = False
            Else
                ' Pending slips block saving without a message box; lblErrMsg on the form is the
                ' only notice.
                lblErrMsg.Visible = True
                Exit Try
            End If

            ' Level 2 always needs a main approver, because Load keeps its box checked.
            If txtEndApproverMain.Text = "" Then
                strSAPErrMsg = "承認レベル2の承認者を入力してください"
                ActiveControl = txtEndApproverMain
                Exit Try
            End If

            If chkFirstApprovalFl.Checked Then
                If txtFirstApproverMain.Text = "" Then
                    strSAPErrMsg = "承認レベル1の承認者を入力してください"
                    ActiveControl = chkFirstApprovalFl
                    Exit Try
                End If
            End If

            ' The four approver boxes are each compared with TanCd, so a staff member cannot be
            ' named as their own approver or deputy at either level.
            If txtFirstApproverMain.Text = m_ApprovalInfo.TanCd Then
                strSAPErrMsg = "自身を承認者へ設定することはできません"
                ActiveControl = txtFirstApproverMain
                Exit Try
            End If
            If txtFirstApproverSub.Text = m_ApprovalInfo.TanCd Then
                strSAPErrMsg = "自身を承認者へ設定することはできません"
                ActiveControl = txtFirstApproverSub
                Exit Try
            End If
            If txtEndApproverMain.Text = m_ApprovalInfo.TanCd Then
                strSAPErrMsg = "自身を承認者へ設定することはできません"
                ActiveControl = txtEndApproverMain
                Exit Try
            End If
            If txtEndApproverSub.Text = m_ApprovalInfo.TanCd Then
                strSAPErrMsg = "自身を承認者へ設定することはできません"
                ActiveControl = txtEndApproverSub
                Exit Try
            End If

            ' Main and deputy may each be empty, but when both are filled they must differ. Level
            ' 2 gets the same rule just below.
            If txtFirstApproverMain.Text <> "" And txtFirstApproverSub.Text <> "" Then
                If txtFirstApproverMain.Text = txtFirstApproverSub.Text Then
                    strSAPErrMsg = "承認者と代理承認者を同じ担当者にすることはできません"
                    ActiveControl = txtFirstApproverMain
                    Exit Try
                End If
            End If

            If txtEndApproverMain.Text <> "" And txtEndApproverSub.Text <> "" Then
                If txtEndApproverMain.Text = txtEndApproverSub.Text Then
                    strSAPErrMsg = "承認者と代理承認者を同じ担当者にすることはできません"
                    ActiveControl = txtEndApproverMain
                    Exit Try
                End If
            End If

            ' Load fixes the level-2 limit at 99999999999, so the level-1 limit must be strictly
            ' below it: 99999999998 passes and 99999999999 fails.
            If chkFirstApprovalFl.Checked Then
                If (txtFirstApprovalKin.Value < 99999999999D) = False Then
                    strSAPErrMsg = "金額は承認レベル2の金額より少なくしてください"
                    ActiveControl = txtFirstApprovalKin
                    Exit Try
                End If
            End If

            ' With both boxes checked, the no-approval limit must be strictly below the level-1
            ' limit. Example: 100000 against 300000 passes, while 300000 against 300000 fails and
            ' focus goes to txtNotApprovalKin. Without level 1, only the level-2 cap applies.
            If chkNotApprovalFl.Checked Then
                If chkFirstApprovalFl.Checked Then
                    If (txtNotApprovalKin.Value < txtFirstApprovalKin.Value) = False Then
                        strSAPErrMsg = "金額は承認レベル1の金額より少なくしてください"
                        ActiveControl = txtNotApprovalKin
                        Exit Try
                    End If
                End If
                If (txtNotApprovalKin.Value < 99999999999D) = False Then
                    strSAPErrMsg = "金額は承認レベル2の金額より少なくしてください"
                    ActiveControl = txtNotApprovalKin
                    Exit Try
                End If
            End If

            ' The same person may not appear at both levels. An empty level-1 main approver was
            ' already rejected above, so the first test compares two filled codes. The deputy test
            ' is skipped when the level-2 deputy is empty, so two empty deputies never count as
            ' the same person.
            If chkFirstApprovalFl.Checked Then
                If txtFirstApproverMain.Text = txtEndApproverMain.Text Then
                    strSAPErrMsg = "承認レベル1と承認レベル2を同じ担当者にすることはできません"
                    ActiveControl = txtEndApproverMain
                    Exit Try
                End If
                If txtEndApproverSub.Text <> "" Then
                    If txtFirstApproverSub.Text = txtEndApproverSub.Text Then
                        strSAPErrMsg = "承認レベル1と承認レベル2を同じ担当者にすることはできません"
                        ActiveControl = txtEndApproverSub
                        Exit Try
                    End If
                End If
            End If

            lngReturn = 0

        Catch ex As Exception
            Dim objST As New System.Diagnostics.StackTrace(False)
            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)
            strSAPErrMsg = ex.Message & vbCrLf & vbCrLf &
                                    objSF.GetMethod.ReflectedType.ToString & vbNewLine & _
                                    objSF.GetMethod.Name
        Finally
            If strSAPErrMsg <> "" Then
                ' The form is enabled again before the message box appears.
                Me.Enabled = True
                MessageBox.Show(strSAPErrMsg, "担当者登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return lngReturn
    End Function
#Region "フォームコントロールイベント"
    Private Sub chkNotApprovalFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkNotApprovalFl.CheckedChanged, chkFirstApprovalFl.CheckStateChanged
        ' Handles both the no-approval and level-1 boxes and updates the inputs of both every
        ' time. Unchecking a level zeroes its amount and clears its approver codes and name
        ' labels. btnOk_Click then stores 0 and empty codes for that level, and FncErrCheck's
        ' approver comparisons see empty text.
        If chkNotApprovalFl.Checked Then
            txtNotApprovalKin.Enabled = True
        Else
            txtNotApprovalKin.Enabled = False
            txtNotApprovalKin.Value = 0
        End If
        If chkFirstApprovalFl.Checked Then
            txtFirstApprovalKin.Enabled = True
            txtFirstApproverMain.Enabled = True
            txtFirstApproverSub.Enabled = True
        Else
            txtFirstApprovalKin.Enabled = False
            txtFirstApproverMain.Enabled = False
            txtFirstApproverSub.Enabled = False
            txtFirstApprovalKin.Value = 0
            txtFirstApproverMain.Text = ""
            lblFirstApproverMain.Text = ""
            txtFirstApproverSub.Text = ""
            lblFirstApproverSub.Text = ""
        End If

    End Sub
#End Region

    ''' <summary>
    ''' 未承認伝票残チェック
    ''' </summary>
    ''' <param name="PI_TanCd">担当者コード</param>
    ''' <param name="PI_TableNm">検索テーブル名</param>
    ''' <param name="PI_HenkouFl">変更対象フラグ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常,-1:ｴﾗｰ</returns>
    ''' <remarks></remarks>
    Public Function SeekDenpyo(PI_TanCd As String, PI_TableNm As String,
                               ByRef PI_HenkouFl As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Counts the staff member's slips in PI_TableNm for the current company (gstrKaiCd) whose
        ' APPROVAL_FL is neither 0 nor 4, and sets PI_HenkouFl True only when that count is 0.
        ' Returns 0 unless an exception occurs. A query that ExecuteAdapter reports as failed
        ' leaves the flag False and puts a message in PO_ErrMsg, so callers look at both.
        Const ThisMethod As String = "SeekDenpyo"
        Dim sb As New StringBuilder
        Dim ds As DataSet = Nothing
        Dim intRes As Integer = -255

        Try
            PO_ErrMsg = ""
            PI_HenkouFl = False

            '検索条件
            sb.Length = 0
            sb.AppendLine(" SELECT  ")
            sb.AppendLine(" COUNT(APPROVAL_FL) AS CNT ")
            sb.AppendLine(" FROM " & PI_TableNm & "  ")
            sb.AppendLine(" WHERE  ")
            ' Single quotes in the staff and company codes are doubled so the values stay inside
            ' their SQL string literals.
            sb.AppendLine(" TAN_CD = '" & Replace(PI_TanCd, "'", "''") & "' AND  ")
            ' Example: slips with APPROVAL_FL 0, 4 and 2 give CNT 1, so the flag stays False and
            ' OK is disabled.
            sb.AppendLine(" (APPROVAL_FL <> " & 0 & " AND  ")               '承認済み
            sb.AppendLine(" APPROVAL_FL <> " & 4 & ") AND  ")                 '取消
            sb.AppendLine(" KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

            '未承認伝票の残件数を取得
            ds = New DataSet
            ' A return of 0 from ExecuteAdapter is taken as success; the first row of the first
            ' table holds CNT.
            If gcnnMain.ExecuteAdapter(sb.ToString, ds, "") = 0 Then
                If CInt(ds.Tables(0).Rows(0).Item("CNT")) = 0 Then
                    PI_HenkouFl = True
                End If

            Else
                PO_ErrMsg = "登録済み伝票の取得に失敗しました" & vbCrLf & PI_TableNm
            End If

            intRes = 0
        Catch ex As Exception
            Dim objST As New System.Diagnostics.StackTrace(False)
            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                                    objSF.GetMethod.ReflectedType.ToString & vbNewLine & _
                                    objSF.GetMethod.Name
        Finally
            ' The DataSet is released whether or not the query worked, and any error while
            ' releasing it is ignored.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRes
    End Function

    ''' <summary>
    ''' 複写先担当者データの取得
    ''' </summary>
    ''' <param name="PI_TanCd">担当者コード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常,-1:ｴﾗｰ</returns>
    ''' <remarks></remarks>
    Public Function SeekTanto(PI_TanCd As String, PI_DenType As String, ByRef PI_HenkouFl As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' Reads one staff member's stored approval columns from M29_TANTO for the current company
        ' into m_ds and exposes the TantoData table through m_dtTanto. PI_DenType is the column
        ' prefix from btnFukusya_Click; for example, "SIR_" selects SIR_NOT_APPROVAL_FL through
        ' SIR_END_APPROVER_SUB. As with SeekDenpyo, a failed query still returns 0 with PO_ErrMsg
        ' set, and PI_HenkouFl only records whether the query succeeded.
        Const ThisMethod As String = "SeekTanto"
        Dim sb As New StringBuilder
        Dim intRes As Integer = -255

        Try
            PO_ErrMsg = ""
            PI_HenkouFl = False

            '検索条件
            sb.Length = 0
            sb.AppendLine(" SELECT  ")
            sb.AppendLine(" " & PI_DenType & "NOT_APPROVAL_FL ,")
            sb.AppendLine(" " & PI_DenType & "NOT_APPROVAL_KIN ,")
            sb.AppendLine(" " & PI_DenType & "FIRST_APPROVAL_FL ,")
            sb.AppendLine(" " & PI_DenType & "FIRST_APPROVAL_KIN ,")
            sb.AppendLine(" " & PI_DenType & "FIRST_APPROVER_MAIN ,")
            sb.AppendLine(" " & PI_DenType & "FIRST_APPROVER_SUB ,")
            sb.AppendLine(" " & PI_DenType & "END_APPROVAL_FL ,")
            sb.AppendLine(" " & PI_DenType & "END_APPROVAL_KIN ,")
            sb.AppendLine(" " & PI_DenType & "END_APPROVER_MAIN ,")
            sb.AppendLine(" " & PI_DenType & "END_APPROVER_SUB")
            sb.AppendLine(" FROM M29_TANTO  ")
            sb.AppendLine(" WHERE  ")
            sb.AppendLine(" TAN_CD = '" & Replace(PI_TanCd, "'", "''") & "' AND  ")
            sb.AppendLine(" KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

            '複写先担当者の承認設定を取得
            m_ds = New DataSet
            If gcnnMain.ExecuteAdapter(sb.ToString, m_ds, "TantoData") = 0 Then
                PI_HenkouFl = True
            Else
                PO_ErrMsg = "複写先の担当者ﾃﾞｰﾀの取得に失敗しました" & vbCrLf & PI_TanCd
            End If
            'テーブル設定
            m_dtTanto = m_ds.Tables("TantoData")

            intRes = 0
        Catch ex As Exception
            Dim objST As New System.Diagnostics.StackTrace(False)
            Dim objSF As System.Diagnostics.StackFrame = objST.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                                    objSF.GetMethod.ReflectedType.ToString & vbNewLine & _
                                    objSF.GetMethod.Name
        Finally
            Try
                If Not m_ds Is Nothing Then
                    m_ds.Dispose()
                    m_ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRes
    End Function

#Region "説明文表示"

    ''' <summary>
    ''' 説明文表示処理
    ''' </summary>
    ''' <param name="PI_CtrlName">コントロール名</param>
    ''' <param name="PI_Row">行</param>
    ''' <param name="PI_Col">列</param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(PI_CtrlName As String, Optional PI_Row As Integer = -1, Optional PI_Col As Integer = -1)

        ' Cleared first, so a control with no matching Case shows no help text.
        lblSetumei.Text = ""

        Select Case PI_CtrlName
            Case chkNotApprovalFl.Name
                lblSetumei.Text = "【承認なしチェック】承認なしの金額を設定する場合は、チェックをＯＮにします"

            Case chkFirstApprovalFl.Name
                lblSetumei.Text = "【承認レベル1チェック】承認レベル1の金額や承認者を設定する場合は、チェックをＯＮにします"

            Case txtNotApprovalKin.Name
                lblSetumei.Text = "【伝票合計金額(税抜)以下：承認なし】承認なしの上限金額を入力します"

            Case txtFirstApprovalKin.Name
                lblSetumei.Text = "【伝票合計金額(税抜)以下：承認レベル1】承認レベル1で承認する上限金額を入力します"

            Case txtFirstApproverMain.Name
                ' The range uses the amounts entered when the box gains focus, formatted with
                ' #,##0. With 100000 and 500000 it reads 100,000円 ～ 500,000円, and it is not
                ' refreshed if the amounts change while focus stays here.
                lblSetumei.Text = "【承認レベル1承認者】合計金額が" + Format(txtNotApprovalKin.Value, "#,##0") + "円" +
                                  " ～ " + Format(txtFirstApprovalKin.Value, "#,##0") + "円となる伝票の承認を行う担当者を登録します"

            Case txtEndApproverMain.Name
                ' The upper end comes from txtEndApprovalKin, which Load fixes at 99999999999, so
                ' it shows 99,999,999,999円.
                lblSetumei.Text = "【承認レベル2承認者】合計金額が" + Format(txtFirstApprovalKin.Value, "#,##0") + "円" +
                                  " ～ " + Format(txtEndApprovalKin.Value, "#,##0") + "円となる伝票の承認を行う担当者を登録します"

            Case txtFirstApproverSub.Name
                lblSetumei.Text = "【承認レベル1代理承認者】承認レベル1承認者の代わりに承認を行う担当者を登録します"

            Case txtEndApproverSub.Name
                lblSetumei.Text = "【承認レベル2代理承認者】承認レベル2承認者の代わりに承認を行う担当者を登録します"

            Case btnOK.Name
                lblSetumei.Text = "【ＯＫ】入力/変更内容を保存します"

            Case btnFukusya.Name
                lblSetumei.Text = "【複写】この承認設定をコピーして他担当者の承認設定を行います"

            Case btnClose.Name
                lblSetumei.Text = "【キャンセル】入力/変更内容を破棄して伝票指定に戻ります"

        End Select

    End Sub

#End Region


End Class
