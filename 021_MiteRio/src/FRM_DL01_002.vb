''' <summary>
''' Edits the conditions and print settings for quotation output. The constructor fills the
''' business-unit combo and copies m_Joken into the controls. It then loads two printer-selection
''' and print-on pairs (copy and main) from an INI section, captures the full height of the
''' shared-settings panel and collapses it. OK trims and validates the inputs, writes them back into
''' m_Joken, saves the printer pairs to the same INI section, calls WriteUnyo_Kyoyu and closes with
''' DialogResult.OK. The shared panel toggles through DispJoken1, which moves the groups below it by
''' fixed offsets, so m_IsDispJoken1 must always match what is on screen.
''' </summary>
Public Class FRM_DL01_002
    ''' <summary>
    ''' Designer height of grpJoken1, read once in the constructor before the first collapse;
    ''' DispJoken1 derives every shift from it.
    ''' </summary>
    Private m_Height_Joken1 As Integer
    Private m_IsDispJoken1 As Boolean = False
    ''' <summary>
    ''' Index 0 holds the copy (Hikae) controls and index 1 the main (Sei) controls. InitPrinter and
    ''' btnOk_Click loop over both arrays in step, so the same index must refer to the same output
    ''' in each array and in the INI key arrays.
    ''' </summary>
    Private m_chkInsatuOn(1) As Ctl_ColorCheck
    Private m_cboPrinter(1) As Ctl_GcColorCombo

    Public Sub New()
        InitializeComponent()
        Dim strErrMsg As String = ""
        Try
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)
            FK04.FK04_SetCombo_Jigyou(True, strErrMsg, Me.cboJigyou)
            ' The arrays must be filled before InitPrinter runs, because it reads them by index.
            m_chkInsatuOn(0) = chkInsatuOn_Hikae
            m_chkInsatuOn(1) = chkInsatuOn_Sei
            m_cboPrinter(0) = cboPrinter_Hikae
            m_cboPrinter(1) = cboPrinter_Sei
            ' Exit Sub inside Try still runs Finally, so any message set by either init step is
            ' shown and the dialog result becomes Abort.
            If InitControl(strErrMsg) < 0 Then Exit Sub
            If InitPrinter(strErrMsg) < 0 Then Exit Sub
            ' The height is captured while the panel still has its designer size;
            ' DispJoken1(False) then shrinks it to 20 and moves everything below it up, so the
            ' form opens collapsed.
            m_Height_Joken1 = Me.grpJoken1.Height    '*共有設定パネル
            DispJoken1(m_IsDispJoken1)
            'イニシャル制御終了
            Me.ActiveControl = Me.txtDenYmdFr
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString & vbNewLine _
                    & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_DL01_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts are ignored while a custom drop-down is open, so Escape or F5 goes to the list
        ' instead of closing or saving the form.
        If Not CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            'ドロップダウンボックスが開かれていないとき
            If Me.Enabled Then
                Select Case e.KeyCode
                    Case Keys.Escape
                        e.Handled = True
                        btnCancel_Click(Nothing, Nothing)
                    Case Keys.F5
                        e.Handled = True
                        ' F5 goes through the same path as the OK button, including validation and
                        ' saving.
                        btnOk_Click(Nothing, Nothing)
                End Select
            End If
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim strErrMsg As String = ""
        Try
            FK01_WriteOpeLog("設定", "詳細設定の保存")
            ' Applies the From/To date adjustment first, so a To date that is blank or earlier
            ' than From is replaced by From before ErrCheck compares them.
            txtDenYmdFr_Validated(Nothing, Nothing)
            ' ErrCheck can return -255 with an empty message after it has shown its own dialog;
            ' Finally then shows nothing more and the form stays open.
            If ErrCheck(strErrMsg) < 0 Then Exit Sub
            If SetJoken(strErrMsg) < 0 Then Exit Sub
            Dim i As Integer
            For i = 0 To 1
                ' The INI section is the form name with "002" replaced by "001", so this form
                ' shares its printer keys with the form named that way. A combo with no selected
                ' item would raise here and be reported through the catch block.
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(i), m_cboPrinter(i).SelectedItem.Text)
                If m_chkInsatuOn(i).Checked Then
                    ' Print-on is stored as "1" or "0"; InitPrinter treats any value other than
                    ' "0" as on.
                    Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(i), "1")
                Else
                    Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(i), "0")
                End If
            Next i
            '一覧側　共有設定を更新する
            WriteUnyo_Kyoyu()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine _
                    & st.GetMethod().ReflectedType.ToString & vbNewLine _
                    & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "見積書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
        ' -255 stays the result on every early exit or exception; only reaching the end sets 0.
        ErrCheck = -255
        Try
            PO_ErrMsg = ""
            '----------------------------------------------
            txtTokskNm.Text = Trim(txtTokskNm.Text)
            txtNonyuNm.Text = Trim(txtNonyuNm.Text)
            txtTekiyo.Text = Trim(txtTekiyo.Text)
            txtHinNm.Text = Trim(txtHinNm.Text)
            txtKenmei.Text = Trim(txtKenmei.Text)
            txtBikou.Text = Trim(txtBikou.Text)
            If Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" Then
                ' This is a string comparison, not a date comparison, so it orders correctly only
                ' when both boxes hold the same fixed-width digit format. Focus moves to the To
                ' box so the user can correct it.
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    Me.ActiveControl = Me.txtDenYmdTo
                    MessageBox.Show("見積日の範囲指定が不正です", "見積書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            '----------------------------------------------
            ErrCheck = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod().ReflectedType.ToString & vbNewLine _
                & st.GetMethod().Name
        End Try
    End Function

    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer

        InitPrinter = -255
        Dim strWk As String = ""
        Try
            Dim i As Integer
            For i = 0 To 1
                Dim chkInsatuOn As Ctl_ColorCheck = m_chkInsatuOn(i)
                Dim cboPrinter As Ctl_GcColorCombo = m_cboPrinter(i)
                Dim PrinterSelectNm As String = ""
                Dim PrinterDefaultNm As String = ""
                ' The saved printer name is used only when the read returns 0 and the value is not
                ' empty; otherwise PrinterSelectNm stays empty.
                If Com05.Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(i), strWk) = 0 _
                    And strWk <> "" Then
                    '無事読込みができた場合、読込んだ値をプリンタ選択Nmとする
                    PrinterSelectNm = Trim(strWk)
                End If
                Dim wkPrinterSearchNm As String
                Dim Printers() As String       'プリンタ名称配列
                ' The saved name is passed through Com02_CheckWanPrinter, and the result is what
                ' the combo searches for. An empty result means the default printer is used
                ' instead.
                wkPrinterSearchNm = Com02_CheckWanPrinter(PrinterSelectNm, "", False)
                '抽出したプリンター名称をプリンター選択用コンボボックスにセット
                Printers = FK04_GetPrinter(PrinterDefaultNm)
                For k As Integer = 0 To Printers.Length - 1
                    cboPrinter.AddList(Printers(k), Printers(k))
                Next
                If wkPrinterSearchNm <> "" Then
                    FK04_GetComboSelectIndex(cboPrinter, wkPrinterSearchNm, True, 0, 1)
                Else
                    FK04_GetComboSelectIndex(cboPrinter, PrinterDefaultNm, True, 0, 1)
                    ' If neither the saved name nor the default matched an entry, the first
                    ' printer in a non-empty list is chosen, so OK normally has a SelectedItem to
                    ' save.
                    If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then cboPrinter.SelectedIndex = 0
                End If
                Com05.Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(i), strWk)
                ' Only an explicit "0" unchecks the box; "1", other text or an empty value leave
                ' print-on checked.
                If strWk.Trim = "0" Then
                    chkInsatuOn.Checked = False
                Else
                    chkInsatuOn.Checked = True
                End If
            Next
            InitPrinter = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod().ReflectedType.ToString & vbNewLine _
                & st.GetMethod().Name
        End Try
    End Function

    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
        InitControl = -255
        Try
            ' Copies the stored conditions into the controls; SetJoken performs the same mapping
            ' in reverse.
            With m_Joken
                txtAnnai.Text = .Annai
                ' Any enum value other than Zero or Space selects the third radio button, and
                ' SetJoken maps that button back to Nasi.
                Select Case .SurInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        radSurDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        radSurDecInjiSpace.Checked = True
                    Case Else
                        radSurDecInjiNasi.Checked = True
                End Select
                Select Case .TankaInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        radTankaDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        radTankaDecInjiSpace.Checked = True
                    Case Else
                        radTankaDecInjiNasi.Checked = True
                End Select
                chkInjiHinCd.Checked = .InjiHinCd
                chkInjiHinNm2.Checked = .InjiHinNm2
                ' The caption of this checkbox is taken from gstrKIKAKU_TITLE instead of the
                ' designer text.
                chkInjiHinNm2.Text = gstrKIKAKU_TITLE
                chkInjiKubunKisai.Checked = .injiKubunKisai
                chkInjiTaxInvoiceNo.Checked = .injiTaxInvoiceNo
                txtDenYmdFr.Text = .MitYmdFr
                txtDenYmdTo.Text = .MitYmdTo
                txtTokskNm.Text = .TokskNm_Like
                ' Selects the combo entry that matches the stored business-unit code; SetJoken
                ' later reads the code back from the selected item's Tag.
                FK04_GetComboSelectIndex(cboJigyou, .JigyouCd, True, -1, 0)
                txtBukaCd.Text = .BukaCd
                ' CdCheck runs after each code is assigned, so the related display for a restored
                ' code is refreshed as if the user had typed it.
                txtBukaCd.CdCheck()
                txtTantoCd.Text = .TanCd
                txtTantoCd.CdCheck()       '担当者名表示
                txtTekiyo.Text = .Tekiyou_Like
                txtHinCd.Text = .HinCd
                txtHinCd.CdCheck()
                txtHinNm.Text = .HinNm_Like
                txtKenmei.Text = .Kenmei_Like
                txtBikou.Text = .Bikou_Like
                ' Values other than MarkOn or MarkOff select the All button, which SetJoken stores
                ' back as enmMark.All.
                Select Case .Mark
                    Case enmMark.MarkOn
                        radMarkOn.Checked = True
                    Case enmMark.MarkOff
                        radoMarkOff.Checked = True
                    Case Else
                        radMarkAll.Checked = True
                End Select
                txtInpman.Text = .Inpman
                txtInpman.CdCheck()
                chkSortTokskCd.Checked = .SortTokskCd
                chkSokudenPreviewOn.Checked = .SokudenPreviewOn
            End With
            InitControl = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod().ReflectedType.ToString & vbNewLine _
                & st.GetMethod().Name
        End Try
    End Function
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        SetJoken = -255
        Try
            With m_Joken
                .Annai = txtAnnai.Text.Trim
                ' Select Case True takes the first checked radio button in order; if neither of
                ' the first two is checked, the value falls back to Nasi.
                Select Case True
                    Case radSurDecInjiZero.Checked
                        .SurInjiDecZero = enmInjiDecimalZero.Zero
                    Case radSurDecInjiSpace.Checked
                        .SurInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .SurInjiDecZero = enmInjiDecimalZero.Nasi
                End Select
                Select Case True
                    Case radTankaDecInjiZero.Checked
                        .TankaInjiDecZero = enmInjiDecimalZero.Zero
                    Case radTankaDecInjiSpace.Checked
                        .TankaInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .TankaInjiDecZero = enmInjiDecimalZero.Nasi
                End Select
                .InjiHinCd = chkInjiHinCd.Checked
                .InjiHinNm2 = chkInjiHinNm2.Checked
                .injiKubunKisai = chkInjiKubunKisai.Checked
                .injiTaxInvoiceNo = chkInjiTaxInvoiceNo.Checked
                .MitYmdFr = txtDenYmdFr.Text.Trim()
                .MitYmdTo = txtDenYmdTo.Text.Trim()
                .TokskNm_Like = txtTokskNm.Text.Trim()
                ' The business-unit code is read from the Tag of the selected item, not from its
                ' text, so it matches the key used by FK04_GetComboSelectIndex in InitControl.
                .JigyouCd = CType(Me.cboJigyou.SelectedItem.Tag, String).Trim()
                .BukaCd = txtBukaCd.Text.Trim()
                .TanCd = txtTantoCd.Text.Trim()
                .Tekiyou_Like = txtTekiyo.Text.Trim()
                .HinCd = txtHinCd.Text.Trim()
                .HinNm_Like = txtHinNm.Text.Trim()
                .Kenmei_Like = txtKenmei.Text.Trim()
                .Bikou_Like = txtBikou.Text.Trim()
                Select Case True
                    Case radMarkOn.Checked
                        .Mark = enmMark.MarkOn
                    Case radoMarkOff.Checked
                        .Mark = enmMark.MarkOff
                    Case Else
                        .Mark = enmMark.All
                End Select
                .Inpman = txtInpman.Text.Trim
                .SortTokskCd = chkSortTokskCd.Checked
                .SokudenPreviewOn = chkSokudenPreviewOn.Checked
            End With
            SetJoken = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod().ReflectedType.ToString & vbNewLine _
                & st.GetMethod().Name
        End Try
    End Function
    '---------------------------------------------------------------------------------------
    '   機能:見積日（至）を見積日（自）以降の値に制限する
    '---------------------------------------------------------------------------------------
    Private Sub txtDenYmdFr_Validated(sender As Object, e As EventArgs) Handles txtDenYmdFr.Validated
        With txtDenYmdFr
            With txtDenYmdTo
                ' Both texts are compared after trimming. A blank To box always compares lower, so
                ' it is filled with the From text, and an empty From box leaves To unchanged.
                If Trim(.Text) >= Trim(txtDenYmdFr.Text) Then
                Else
                    .Text = txtDenYmdFr.Text
                End If
            End With
        End With
    End Sub
    '---------------------------------------------------------------------------------------
    '   機能:共有設定パネルの表示、非表示
    '---------------------------------------------------------------------------------------
    Private Sub btnKyouyu_Click(sender As Object, e As EventArgs) Handles btnKyouyu.Click
        ' Passes the opposite of the current state, so each click alternates between showing and
        ' hiding the panel.
        DispJoken1(Not m_IsDispJoken1)
    End Sub
    Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)
        ' The shift equals the full panel height minus the collapsed height of 20. For example, a
        ' 120-pixel panel gives lngH = 100: hiding sets the panel to 20 and moves the form bottom,
        ' grpJoken2 to grpJoken4 and Panel1 up by 100, and showing moves them back down by 100.
        Dim lngH As Integer = m_Height_Joken1 - 20
        If PI_IsDisp Then
            Me.grpJoken1.Height = m_Height_Joken1
            btnKyouyu.Text = "非表示"
            ' All moves are relative to the current positions, so calling this twice with the same
            ' value would shift the layout twice. m_IsDispJoken1 records the state to prevent
            ' that.
            Me.Height = Me.Height + lngH
            Me.grpJoken2.Location = New Point(Me.grpJoken2.Location.X, Me.grpJoken2.Location.Y + lngH)
            Me.grpJoken3.Location = New Point(Me.grpJoken3.Location.X, Me.grpJoken3.Location.Y + lngH)
            Me.grpJoken4.Location = New Point(Me.grpJoken4.Location.X, Me.grpJoken4.Location.Y + lngH)
            Me.Panel1.Location = New Point(Me.Panel1.Location.X, Me.Panel1.Location.Y + lngH)
            m_IsDispJoken1 = True
        Else
            Me.grpJoken1.Height = 20
            btnKyouyu.Text = "表示"
            Me.Height = Me.Height - lngH
            Me.grpJoken2.Location = New Point(Me.grpJoken2.Location.X, Me.grpJoken2.Location.Y - lngH)
            Me.grpJoken3.Location = New Point(Me.grpJoken3.Location.X, Me.grpJoken3.Location.Y - lngH)
            Me.grpJoken4.Location = New Point(Me.grpJoken4.Location.X, Me.grpJoken4.Location.Y - lngH)
            Me.Panel1.Location = New Point(Me.Panel1.Location.X, Me.Panel1.Location.Y - lngH)
            m_IsDispJoken1 = False
        End If
    End Sub

End Class
