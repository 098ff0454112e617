''' <summary>
''' 伝票複写 (FRM_D11_004): 複写元 (g_CopySetting.Old_) を示し、新しい伝票の得意先・税処理区分・現掛区分・売上日・担当者
''' (g_CopySetting.New_) を決める。OK で g_CopySetting に入れて閉じる。
''' </summary>
Public Class FRM_D11_004
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Customer master access supplied by the caller. After a successful GetOneToksk, its myData
    ''' holds the record that OK copies into g_CopySetting.
    ''' </summary>
    Private ReadOnly m_clsToksk As CLS_M32_Toksk

    Friend WithEvents txtTokskCd As New TextBox With {.Width = 90}
    Friend lblTokskNm As New Label With {.AutoSize = True}
    Friend cboTaxProcFl As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
    Friend cboGenkakeFl As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
    Friend txtDenYmd As New TextBox With {.Width = 90}
    Friend WithEvents txtTanCd As New TextBox With {.Width = 90}
    Friend lblTanRm As New Label With {.AutoSize = True}
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    Friend btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' Paired by index with the items added to cboTaxProcFl. SelectedIndex converts straight to a
    ''' value, so the two lists must stay in the same order.
    ''' </summary>
    Private Shared ReadOnly TaxProcFls As FKDef.genmTaxProcFl() = {FKDef.genmTaxProcFl.SeiqSoto, FKDef.genmTaxProcFl.DenSoto,
                                                                 FKDef.genmTaxProcFl.DenMeisaiSoto, FKDef.genmTaxProcFl.DenUti, FKDef.genmTaxProcFl.Nasi}
    ''' <summary>
    ''' Paired by index with the cboGenkakeFl items, in the same way.
    ''' </summary>
    Private Shared ReadOnly GenkakeFls As FKDef.genmGenKakeFl() = {FKDef.genmGenKakeFl.Kake, FKDef.genmGenKakeFl.Cash, FKDef.genmGenKakeFl.Mae}

    Public Sub New(ByVal PI_Toksk As CLS_M32_Toksk)
        MyBase.New()
        m_clsToksk = PI_Toksk
        Me.Text = "伝票複写"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel

        cboTaxProcFl.Items.AddRange({"請求時外税", "伝票毎外税", "伝票明細毎外税", "伝票毎内税", "税計算なし"})
        cboGenkakeFl.Items.AddRange({"掛", "現金", "前受"})

        Dim tbl As New TableLayoutPanel With {.ColumnCount = 3, .AutoSize = True, .Padding = New Padding(10)}
        ' The source line is read once at construction and is only displayed, never changed.
        With g_CopySetting
            Dim moto As String = .Old_TOKSK_CD.Trim & " " & .Old_TOKSK_NM1.Trim & "  " & .Old_DEN_YMD
            AddRow(tbl, "複写元", New Label With {.AutoSize = True, .Text = moto})
        End With
        AddRow(tbl, "得意先", txtTokskCd, lblTokskNm)
        AddRow(tbl, "税処理区分", cboTaxProcFl)
        AddRow(tbl, "現掛区分", cboGenkakeFl)
        AddRow(tbl, "売上日", txtDenYmd)
        AddRow(tbl, "担当者", txtTanCd, lblTanRm)
        Dim pnl As New FlowLayoutPanel With {.AutoSize = True}
        pnl.Controls.AddRange({btnOk, btnCancel})
        ' The button panel goes in a new row after the last AddRow, spanning the two input
        ' columns.
        tbl.Controls.Add(pnl, 1, tbl.RowCount)
        tbl.SetColumnSpan(pnl, 2)
        Me.Controls.Add(tbl)

        With g_CopySetting
            txtTokskCd.Text = .New_TOKSK_CD.Trim
            lblTokskNm.Text = .New_TOKSK_NM1.Trim
            ' Array.IndexOf returns -1 for a value missing from the array. Math.Max then shows the
            ' first item instead of leaving nothing selected.
            cboTaxProcFl.SelectedIndex = Math.Max(0, Array.IndexOf(TaxProcFls, .New_TAX_PROC_FL))
            cboGenkakeFl.SelectedIndex = Math.Max(0, Array.IndexOf(GenkakeFls, .New_GENKAKE_FL))
            txtDenYmd.Text = .New_DEN_YMD
            txtTanCd.Text = .New_TAN_CD.Trim
            lblTanRm.Text = .New_TAN_RM.Trim
        End With
        ' Cleared so that Validated rereads a master only after the user actually edits a code,
        ' not because of the values loaded above.
        txtTokskCd.Modified = False
        txtTanCd.Modified = False
    End Sub

    Private Shared Sub AddRow(ByVal PI_Tbl As TableLayoutPanel, ByVal PI_Title As String, ByVal ParamArray PI_Ctls() As Control)
        ' Each call places its controls on the row after the last one and then advances RowCount,
        ' so rows appear in call order.
        Dim row As Integer = PI_Tbl.RowCount
        PI_Tbl.Controls.Add(New Label With {.Text = PI_Title, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, row)
        For i As Integer = 0 To PI_Ctls.Length - 1
            PI_Ctls(i).Anchor = AnchorStyles.Left
            PI_Tbl.Controls.Add(PI_Ctls(i), i + 1, row)
        Next
        ' A single label, such as the source description, spans columns 1 and 2 because it has no
        ' name label beside it.
        If PI_Ctls.Length = 1 AndAlso TypeOf PI_Ctls(0) Is Label Then PI_Tbl.SetColumnSpan(PI_Ctls(0), 2)
        PI_Tbl.RowCount = row + 1
    End Sub

    ''' <summary>得意先を読み、名称を出す。変わった得意先なら税処理区分・現掛区分はそのマスタの値に。</summary>
    Private Function ReadToksk(ByVal PI_SetKbn As Boolean) As Boolean
        Dim msg As String = ""
        ' A blank code, or a lookup that fails or finds no customer with the in-use setting,
        ' clears the name and returns False.
        If txtTokskCd.Text.Trim = "" OrElse m_clsToksk.GetOneToksk(txtTokskCd.Text.Trim, msg, MstDef.defFindSiyoKbn.SiyoOn) <> 0 Then
            lblTokskNm.Text = ""
            Return False
        End If
        With m_clsToksk.myData
            lblTokskNm.Text = .NM1.Trim
            ' The classes are replaced only when the customer changed. Otherwise the user's
            ' current choices in the two combos are kept.
            If PI_SetKbn Then
                ' A master value missing from the arrays selects the first item, as in the
                ' constructor.
                cboTaxProcFl.SelectedIndex = Math.Max(0, Array.IndexOf(TaxProcFls, CType(.TAX_PROC_FL, FKDef.genmTaxProcFl)))
                cboGenkakeFl.SelectedIndex = Math.Max(0, Array.IndexOf(GenkakeFls, .GENKAKE_FL))
            End If
        End With
        Return True
    End Function

    Private Function ReadTanto() As Boolean
        ' A blank code or a nonzero search result counts as not found. Staff are searched
        ' regardless of in-use status.
        If txtTanCd.Text.Trim = "" OrElse FK02.FK02_Search_Tanto(txtTanCd.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll) <> 0 Then
            lblTanRm.Text = ""
            Return False
        End If
        ' After a successful search, the found record is read from gusrFK02_Tanto.
        lblTanRm.Text = FK02.gusrFK02_Tanto.TAN_RM.Trim
        Return True
    End Function

    Private Sub txtTokskCd_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtTokskCd.Validated
        ' Rereads only after an edit, so just tabbing through the box keeps the label and classes.
        ' Modified is then cleared.
        If txtTokskCd.Modified Then ReadToksk(True)
        txtTokskCd.Modified = False
    End Sub

    Private Sub txtTanCd_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtTanCd.Validated
        If txtTanCd.Modified Then ReadTanto()
        txtTanCd.Modified = False
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Dim ctl As Control = Nothing
        Dim msg As String = ""
        ' The customer is reread even when unchanged so that myData matches the current code. The
        ' classes are reset only if an edit has not yet been validated. Checks run in order
        ' (customer, date, staff), and only the first failure is reported.
        If Not ReadToksk(txtTokskCd.Modified) Then
            ctl = txtTokskCd : msg = "入力された得意先コードは存在しないか、使用区分が「使用する」に設定されていません。"
        ElseIf Com06.Com06_CheckYmd(txtDenYmd.Text) <> 0 Then
            ctl = txtDenYmd : msg = "売上日を正しく入力して下さい。"
        ElseIf Not ReadTanto() Then
            ctl = txtTanCd : msg = "入力された担当者コードは存在しません。"
        End If
        ' On failure DialogResult is not set, so the dialog stays open with focus on the bad
        ' field.
        If ctl IsNot Nothing Then
            MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ctl.Focus()
            Exit Sub
        End If

        With g_CopySetting
            ' Code and names come from the master record just read, not from the text box.
            .New_TOKSK_CD = m_clsToksk.myData.CD.Trim
            .New_TOKSK_NM1 = m_clsToksk.myData.NM1.Trim
            .New_TOKSK_NM2 = m_clsToksk.myData.NM2.Trim
            .New_TAX_PROC_FL = TaxProcFls(cboTaxProcFl.SelectedIndex)
            .New_GENKAKE_FL = GenkakeFls(cboGenkakeFl.SelectedIndex)
            ' The date has already passed Com06_CheckYmd above and is stored in display format.
            .New_DEN_YMD = Com06.Com06_DayFmt(txtDenYmd.Text)
            .New_TAN_CD = txtTanCd.Text.Trim
            ' Taken from the label that ReadTanto just filled for this code.
            .New_TAN_RM = lblTanRm.Text
        End With
        ' Setting DialogResult closes the modal dialog. Cancel closes it through its own
        ' DialogResult and leaves g_CopySetting unchanged.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
