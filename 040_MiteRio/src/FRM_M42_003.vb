''' <summary>
''' 締切形式: 一覧の「締切形式」で「変更、確認」を選んだ行の締切形式 (月締・週締・都度)、締日１～３と支払方法、
''' 都度の支払方法を見て変える。呼び出し側は m_* に行の値を入れて開き、OK なら m_* を行に戻す。
''' 締日・支払方法の決まりは個別表示と同じ (月締の締日は小さい順、使う締日には支払方法)。
''' </summary>
Public Class FRM_M42_003
    Inherits System.Windows.Forms.Form

    Private Const C_GAMEN_NAME As String = "締切形式"

    ''' <summary>
    ''' The m_* fields are the dialog's input and output. Load reads the type, the days and the
    ''' codes. Only btnOK_Click writes them, after FncErrCheck passes, so Cancel leaves them as the
    ''' caller set them. The *_NM fields are never read here; they are only written on OK.
    ''' </summary>
    Public m_SIME_TYPE As Integer
    Public m_KAISYU_CD_TUDO As String = ""
    Public m_KAISYU_NM_TUDO As String = ""
    Public m_SIME_YMD1 As Integer
    Public m_KAISYU_CD1 As String = ""
    Public m_KAISYU_NM1 As String = ""
    Public m_SIME_YMD2 As Integer
    Public m_KAISYU_CD2 As String = ""
    Public m_KAISYU_NM2 As String = ""
    Public m_SIME_YMD3 As Integer
    Public m_KAISYU_CD3 As String = ""
    Public m_KAISYU_NM3 As String = ""

    Friend WithEvents radSimeTuki As New RadioButton With {.Name = "radSimeTuki", .Text = "月締"}
    Friend WithEvents radSimeSyu As New RadioButton With {.Name = "radSimeSyu", .Text = "週締"}
    Friend WithEvents radSimeTudo As New RadioButton With {.Name = "radSimeTudo", .Text = "都度"}
    ''' <summary>
    ''' Index i of cboSimeYmd and of txtKaisyuCd is 締日 i+1, so the two arrays are walked together by
    ''' the same index everywhere.
    ''' </summary>
    Friend ReadOnly cboSimeYmd As Ctl_GcColorCombo() = {New Ctl_GcColorCombo With {.Name = "cboSimeYmd1"},
                                                        New Ctl_GcColorCombo With {.Name = "cboSimeYmd2"},
                                                        New Ctl_GcColorCombo With {.Name = "cboSimeYmd3"}}
    Friend ReadOnly txtKaisyuCd As Ctl_GcCdBox() = {NewKaisyuBox("txtKaisyuCd1"), NewKaisyuBox("txtKaisyuCd2"), NewKaisyuBox("txtKaisyuCd3")}
    Friend ReadOnly txtKaisyuCdTudo As Ctl_GcCdBox = NewKaisyuBox("txtKaisyuCdTudo")
    Private WithEvents btnOK As New Button With {.Name = "btnOK"}
    Private WithEvents btnCancel As New Button With {.Name = "btnCancel"}

    Public Sub New()
        MyBase.New()
        Me.Text = C_GAMEN_NAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(520, 200)
        Me.KeyPreview = True

        ' The rows are 30 pixels apart. 締日1 to 締日3 sit at tops 46, 76 and 106, and the 都度 row sits
        ' below them at 140.
        AddCaption("締切形式", 14)
        radSimeTuki.SetBounds(120, 14, 70, 22)
        radSimeSyu.SetBounds(196, 14, 70, 22)
        radSimeTudo.SetBounds(272, 14, 70, 22)
        Me.Controls.AddRange(New Control() {radSimeTuki, radSimeSyu, radSimeTudo})
        For i As Integer = 0 To 2
            AddCaption("締日" & (i + 1), 46 + i * 30)
            cboSimeYmd(i).SetBounds(120, 46 + i * 30, 60, 22)
            cboSimeYmd(i).DropDownStyle = ComboBoxStyle.DropDownList
            AddKaisyu(txtKaisyuCd(i), 46 + i * 30)
            Me.Controls.Add(cboSimeYmd(i))
        Next
        AddCaption("都度の支払方法", 140)
        txtKaisyuCdTudo.SetBounds(120, 140, 70, 22)
        Dim lblTudo As New Label With {.TextAlign = ContentAlignment.MiddleLeft}
        lblTudo.SetBounds(196, 140, 300, 22)
        txtKaisyuCdTudo.orgLabelRm = lblTudo
        Me.Controls.AddRange(New Control() {txtKaisyuCdTudo, lblTudo})

        btnOK.Text = "OK(F5)"
        btnOK.SetBounds(318, 164, 90, 28)
        btnCancel.Text = "ｷｬﾝｾﾙ"
        btnCancel.SetBounds(414, 164, 90, 28)
        Me.Controls.AddRange(New Control() {btnOK, btnCancel})
        ' With CancelButton set, Esc clicks btnCancel.
        Me.CancelButton = btnCancel
    End Sub

    Private Shared Function NewKaisyuBox(ByVal PI_Name As String) As Ctl_GcCdBox
        Return New Ctl_GcCdBox With {.Name = PI_Name, .orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kaisyu, .ImeMode = ImeMode.Disable, .MaxLength = 4}
    End Function

    Private Sub AddCaption(ByVal PI_Text As String, ByVal PI_Top As Integer)
        Dim cap As New Label With {.Text = PI_Text, .TextAlign = ContentAlignment.MiddleLeft}
        cap.SetBounds(14, PI_Top, 100, 22)
        Me.Controls.Add(cap)
    End Sub

    ' 締日の右に支払方法コードと名称
    Private Sub AddKaisyu(ByVal PI_Box As Ctl_GcCdBox, ByVal PI_Top As Integer)
        Dim cap As New Label With {.Text = "支払方法", .TextAlign = ContentAlignment.MiddleLeft}
        cap.SetBounds(236, PI_Top, 60, 22)
        PI_Box.SetBounds(300, PI_Top, 60, 22)
        Dim lbl As New Label With {.TextAlign = ContentAlignment.MiddleLeft}
        lbl.SetBounds(364, PI_Top, 146, 22)
        PI_Box.orgLabelRm = lbl
        Me.Controls.AddRange(New Control() {cap, PI_Box, lbl})
    End Sub

    Private Sub FRM_M42_003_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Any type other than Tuki or Syu, including the default 0, opens as 都度.
        Select Case m_SIME_TYPE
            Case FKDef.genmSimeType.Tuki : radSimeTuki.Checked = True
            Case FKDef.genmSimeType.Syu : radSimeSyu.Checked = True
            Case Else : radSimeTudo.Checked = True
        End Select
        ' The radios were set while the form was not yet visible, so radSime_CheckedChanged
        ' skipped SetSimeItems. It is run here so the lists exist before SelectText looks for the
        ' stored days.
        SetSimeItems()
        Dim ymd() As Integer = {m_SIME_YMD1, m_SIME_YMD2, m_SIME_YMD3}
        Dim cd() As String = {m_KAISYU_CD1, m_KAISYU_CD2, m_KAISYU_CD3}
        For i As Integer = 0 To 2
            ' A stored day that is not in the new list leaves the default that SetSimeItems chose.
            ' For example, 都度 with day 0 selects "0".
            SelectText(cboSimeYmd(i), CStr(ymd(i)))
            SetCd(txtKaisyuCd(i), cd(i))
        Next
        SetCd(txtKaisyuCdTudo, m_KAISYU_CD_TUDO)
    End Sub

    Private Shared Sub SetCd(ByVal PI_Box As Ctl_GcCdBox, ByVal PI_Cd As String)
        PI_Box.Text = If(PI_Cd, "").Trim
        PI_Box.CdCheck()
    End Sub

    Private Shared Sub SelectText(ByVal PI_Cbo As Ctl_GcColorCombo, ByVal PI_Text As String)
        ' The first item whose text matches is selected. With no match, the selection is left
        ' unchanged.
        For i As Integer = 0 To PI_Cbo.Items.Count - 1
            If PI_Cbo.Items(i).Text = PI_Text Then
                PI_Cbo.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub

    Private Sub radSime_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radSimeTuki.CheckedChanged, radSimeSyu.CheckedChanged, radSimeTudo.CheckedChanged
        ' CheckedChanged also fires on the radio that was unchecked. The Checked test rebuilds
        ' only once per switch, and the Visible test skips the rebuild during Load.
        If DirectCast(sender, RadioButton).Checked AndAlso Me.Visible Then SetSimeItems()
    End Sub

    ' 締切形式ごとの締日の選択肢 (月締 1～27・99、２と３は 0 も。週締 91～97。都度 0) と入力の可否
    Private Sub SetSimeItems()
        For i As Integer = 0 To 2
            Dim cbo As Ctl_GcColorCombo = cboSimeYmd(i)
            cbo.Items.Clear()
            If radSimeTuki.Checked Then
                ' Under 月締, 締日1 gets 1 to 27 plus 99 (28 items) and defaults to 99, the last
                ' index. 締日2 and 締日3 get 0 to 27 plus 99 (29 items) and default to 0.
                For d As Integer = If(i = 0, 1, 0) To 27
                    cbo.Items.Add(CStr(d))
                Next
                cbo.Items.Add("99")
                cbo.SelectedIndex = If(i = 0, cbo.Items.Count - 1, 0)
            ElseIf radSimeSyu.Checked AndAlso i = 0 Then
                For d As Integer = 91 To 97
                    cbo.Items.Add(CStr(d))
                Next
                cbo.SelectedIndex = 0
            Else
                ' Every unused combo holds only "0", so each combo always has a digit string for
                ' CInt in btnOK_Click.
                cbo.Items.Add("0")
                cbo.SelectedIndex = 0
            End If
            Dim use As Boolean = radSimeTuki.Checked OrElse (radSimeSyu.Checked AndAlso i = 0)
            cbo.Enabled = use
            txtKaisyuCd(i).Enabled = use
            ' Unused payment boxes are emptied, so OK writes "" for their codes and FncErrCheck
            ' skips them.
            If Not use Then txtKaisyuCd(i).Text = ""
        Next
        If Not radSimeTudo.Checked Then txtKaisyuCdTudo.Text = ""
        txtKaisyuCdTudo.Enabled = radSimeTudo.Checked
    End Sub

    Private Sub FRM_M42_003_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            e.Handled = True
            ' KeyPreview lets F5 reach the form from any control, and F5 acts as the OK button.
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim ctl As Control = Nothing
        Dim strMsg As String = FncErrCheck(ctl)
        If strMsg <> "" Then
            MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If ctl IsNot Nothing Then Me.ActiveControl = ctl
            Exit Sub
        End If

        m_SIME_TYPE = If(radSimeTuki.Checked, FKDef.genmSimeType.Tuki, If(radSimeSyu.Checked, FKDef.genmSimeType.Syu, FKDef.genmSimeType.Tudo))
        ' The combo text is always one of the digit strings SetSimeItems added, because
        ' DropDownList stops free typing.
        m_SIME_YMD1 = CInt(cboSimeYmd(0).Text)
        m_SIME_YMD2 = CInt(cboSimeYmd(1).Text)
        m_SIME_YMD3 = CInt(cboSimeYmd(2).Text)
        ' Each name is taken from the box's m_Rm after FncErrCheck has just run CdCheck on that
        ' box.
        m_KAISYU_CD1 = txtKaisyuCd(0).Text : m_KAISYU_NM1 = txtKaisyuCd(0).m_Rm
        m_KAISYU_CD2 = txtKaisyuCd(1).Text : m_KAISYU_NM2 = txtKaisyuCd(1).m_Rm
        m_KAISYU_CD3 = txtKaisyuCd(2).Text : m_KAISYU_NM3 = txtKaisyuCd(2).m_Rm
        m_KAISYU_CD_TUDO = txtKaisyuCdTudo.Text : m_KAISYU_NM_TUDO = txtKaisyuCdTudo.m_Rm
        Me.DialogResult = DialogResult.OK
    End Sub

    ' 入力の決まり。エラーならその文と入力し直す項目、なければ ""
    Private Function FncErrCheck(ByRef PO_Ctl As Control) As String
        '支払方法はマスタにあるものだけ (空は名称を消す)
        For Each box As Ctl_GcCdBox In New Ctl_GcCdBox() {txtKaisyuCd(0), txtKaisyuCd(1), txtKaisyuCd(2), txtKaisyuCdTudo}
            ' The trimmed code is written back into the box, so the code saved on OK is trimmed.
            box.Text = box.Text.Trim
            ' An empty box passes here whatever CdCheck returns. Only a non-empty unknown code is
            ' rejected.
            If Not box.CdCheck() AndAlso box.Text <> "" Then
                PO_Ctl = box
                Return "支払方法[" & box.Text & "]が登録されていません"
            End If
        Next
        ' For 都度 the function returns here in both cases, so the day order and the per-day checks
        ' never run. PO_Ctl is set even when "" is returned.
        If radSimeTudo.Checked Then
            PO_Ctl = txtKaisyuCdTudo
            Return If(txtKaisyuCdTudo.Text = "", "支払方法を指定してください", "")
        End If
        ' Only 月締 is checked. A later day of "0" is skipped, and non-zero days must rise. For
        ' example, 10, 20, 0 passes, and 20, 10, 0 fails on the first test.
        If radSimeTuki.Checked AndAlso ((cboSimeYmd(1).Text <> "0" AndAlso CInt(cboSimeYmd(0).Text) >= CInt(cboSimeYmd(1).Text)) OrElse
                                        (cboSimeYmd(2).Text <> "0" AndAlso CInt(cboSimeYmd(1).Text) >= CInt(cboSimeYmd(2).Text))) Then
            PO_Ctl = cboSimeYmd(0)
            Return "締日は　締日1＜締日2＜締日3　でなければいけません"
        End If
        For i As Integer = 0 To 2
            ' 締日1 always needs a payment method. 締日2 and 締日3 need one only when not "0", so under
            ' 週締 only 締日1 is checked.
            If (i = 0 OrElse cboSimeYmd(i).Text <> "0") AndAlso txtKaisyuCd(i).Text = "" Then
                PO_Ctl = txtKaisyuCd(i)
                ' &HFF11 is the full-width digit one, so i = 0, 1, 2 gives １, ２, ３.
                Return "締日" & ChrW(&HFF11 + i) & "の支払方法を指定してください"
            End If
        Next
        Return ""
    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Cancel leaves every m_* field as the caller set it.
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
