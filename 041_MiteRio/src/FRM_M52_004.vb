''' <summary>
''' [FRM_M52_004] 複写先の新規商品コード入力 (F11 複写)。
''' OK はコードが空でなく、まだ登録されておらず、大文字・小文字違いの同じコードもない時だけ DialogResult.OK で閉じる。
''' </summary>
Public Class FRM_M52_004
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMsg As Label
    Friend WithEvents lblCd As Label
    ''' <summary>
    ''' MaxLength counts bytes, not characters, and ImeMode.Disable keeps the IME off while a code
    ''' is typed.
    ''' </summary>
    Friend WithEvents txtNewHinCd As Ctl_GcColorText
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        lblMsg = New Label With {.AutoSize = True, .Location = New Point(14, 16), .Text = "表示中の商品を新しい商品コードに複写します"}
        lblCd = New Label With {.AutoSize = True, .Location = New Point(22, 52), .Text = "新規商品コード"}
        txtNewHinCd = New Ctl_GcColorText With {.Name = "txtNewHinCd", .Location = New Point(150, 49), .Size = New Size(130, 19),
                                                .Format = "Aa9#", .MaxLength = 14, .MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte,
                                                .ImeMode = ImeMode.Disable, .TabIndex = 1}
        ' OK has no DialogResult of its own, so a click closes the form only when btnOK_Click
        ' reaches its last line.
        btnOK = New Button With {.Name = "btnOK", .Text = "OK(F5)", .Location = New Point(160, 90), .Size = New Size(117, 26), .TabIndex = 2}
        ' Cancel's DialogResult closes the dialog at once, and as CancelButton it also answers
        ' Esc.
        btnCancel = New Button With {.Name = "btnCancel", .Text = "ｷｬﾝｾﾙ(Esc)", .Location = New Point(283, 90), .Size = New Size(117, 26), .TabIndex = 3,
                                     .DialogResult = DialogResult.Cancel}
        For Each btn As Button In {btnOK, btnCancel}
            btn.BackColor = Color.FromArgb(51, 153, 153)
            btn.ForeColor = Color.White
        Next
        Controls.AddRange(New Control() {lblMsg, lblCd, txtNewHinCd, btnOK, btnCancel})
        Me.Name = "FRM_M52_004"
        Me.Text = "商品登録－複写先コード入力"
        Me.Font = New Font("ＭＳ ゴシック", 9.75!)
        Me.BackColor = Color.FromArgb(240, 245, 240)
        Me.ClientSize = New Size(420, 128)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        ' KeyPreview lets the form see F5 and Enter before the focused control does.
        Me.KeyPreview = True
        Me.CancelButton = btnCancel
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub FRM_M52_004_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                e.Handled = True
                ' F5 runs the same checks as a click. Handled stops the key from reaching the
                ' focused control.
                btnOK_Click(Nothing, Nothing)
            Case Keys.Enter
                ' Enter in the code box only moves focus to OK. A second Enter, now on the button,
                ' presses it.
                If Me.ActiveControl Is txtNewHinCd Then Me.ActiveControl = btnOK
        End Select
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strMsg As String = ""
        Dim rec As New CLS_M52_Hin.gtypHin

        ' The trimmed code is written back, so both lookups and any caller reading the box use the
        ' same text.
        txtNewHinCd.Text = Trim(txtNewHinCd.Text)
        If txtNewHinCd.Text = "" Then
            MessageBox.Show("複写先の商品コードを入力して下さい。", MDL_M52_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.ActiveControl = txtNewHinCd
            Exit Sub
        End If

        ' Here 15 (not found) is the wanted result and falls through. 0 means the code is taken.
        ' Any other value is a read error, shown with strMsg, and focus is left where it was.
        Select Case MDL_M52_Main.m_clsHin.GetOneHin(txtNewHinCd.Text, rec, strMsg)
            Case 15
            Case 0
                MessageBox.Show("指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & "同じｺｰﾄﾞで登録する事は出来ません。",
                                MDL_M52_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtNewHinCd
                Exit Sub
            Case Else
                MessageBox.Show(strMsg, MDL_M52_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
        End Select

        ' This runs only after the exact-code check passes. -100 means a code differing only in
        ' letter case already exists, and any other non-zero value is an error.
        Select Case MDL_M52_Main.m_clsHin.CheckCd_Lower(txtNewHinCd.Text, strMsg)
            Case 0
            Case -100
                MessageBox.Show("大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません",
                                MDL_M52_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.ActiveControl = txtNewHinCd
                Exit Sub
            Case Else
                MessageBox.Show(strMsg, MDL_M52_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
        End Select

        ' Setting DialogResult closes a modal dialog. txtNewHinCd is Friend, so code in the same
        ' assembly can read the accepted code afterwards.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
