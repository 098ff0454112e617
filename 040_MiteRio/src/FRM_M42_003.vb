''' <summary>
''' [FRM_M42_003]     締切形式の変更、確認 (一覧の締切形式で「変更、確認」を選んだとき)。
''' 呼び出し元が m_SIME_TYPE ～ m_KAISYU_NM3 に行の値を入れて開き、OK なら同じ欄から行に書き戻す。
''' 締日の選択肢は個別画面と同じ: 月締 1～27・99 (締日２・３は 0 も)、週締 91～97、都度は 0。
''' </summary>
Public Class FRM_M42_003
    Inherits System.Windows.Forms.Form

    Public m_SIME_TYPE As Integer           '締切形式 (FKDef.genmSimeType)
    Public m_SIME_YMD1 As Integer
    Public m_SIME_YMD2 As Integer
    Public m_SIME_YMD3 As Integer
    Public m_KAISYU_CD_TUDO As String = ""  '支払方法 (都度)
    Public m_KAISYU_CD1 As String = ""
    Public m_KAISYU_CD2 As String = ""
    Public m_KAISYU_CD3 As String = ""
    Public m_KAISYU_NM_TUDO As String = ""
    Public m_KAISYU_NM1 As String = ""
    Public m_KAISYU_NM2 As String = ""
    Public m_KAISYU_NM3 As String = ""

    Public WithEvents radSimeTuki As New RadioButton()
    Public WithEvents radSimeSyu As New RadioButton()
    Public WithEvents radSimeTudo As New RadioButton()
    Public ReadOnly cboSimeYmd() As ComboBox = {New ComboBox(), New ComboBox(), New ComboBox()}
    Public ReadOnly txtKaisyuCd() As Ctl_GcCdBox = {New Ctl_GcCdBox(), New Ctl_GcCdBox(), New Ctl_GcCdBox()}
    Public ReadOnly txtKaisyuCdTudo As New Ctl_GcCdBox()
    Public WithEvents btnOK As New Button()
    Public WithEvents btnCancel As New Button()
    Private m_Loaded As Boolean = False     '呼び出し元の値を出し終えた

    Public Sub New()
        MyBase.New()
        Me.Text = "締切形式"
        Me.ClientSize = New Size(460, 220)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.MinimizeBox = False
        Me.MaximizeBox = False

        radSimeTuki.SetBounds(12, 10, 70, 22) : radSimeTuki.Text = "月締"
        radSimeSyu.SetBounds(90, 10, 70, 22) : radSimeSyu.Text = "週締"
        radSimeTudo.SetBounds(168, 10, 70, 22) : radSimeTudo.Text = "都度"
        Me.Controls.AddRange(New Control() {radSimeTuki, radSimeSyu, radSimeTudo})

        For i As Integer = 0 To 2
            Dim y As Integer = 42 + i * 30
            Me.Controls.Add(New Label() With {.Text = "締日" & (i + 1), .Left = 12, .Top = y + 3, .Width = 50})
            cboSimeYmd(i).SetBounds(64, y, 60, 22)
            cboSimeYmd(i).DropDownStyle = ComboBoxStyle.DropDownList
            cboSimeYmd(i).Name = "cboSimeYmd" & (i + 1)
            Me.Controls.Add(cboSimeYmd(i))
            Me.Controls.Add(New Label() With {.Text = "支払方法", .Left = 136, .Top = y + 3, .Width = 60})
            AddKaisyuBox(txtKaisyuCd(i), "txtKaisyuCd" & (i + 1), y)
        Next
        Me.Controls.Add(New Label() With {.Text = "都度の支払方法", .Left = 12, .Top = 135, .Width = 120})
        AddKaisyuBox(txtKaisyuCdTudo, "txtKaisyuCdTudo", 132)

        btnOK.SetBounds(280, 180, 80, 28) : btnOK.Text = "OK" : btnOK.Name = "btnOK"
        btnCancel.SetBounds(368, 180, 80, 28) : btnCancel.Text = "キャンセル" : btnCancel.Name = "btnCancel"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {btnOK, btnCancel})
    End Sub

    ''' <summary>支払方法のコード (回収・支払方法マスタ) と名称ラベル</summary>
    Private Sub AddKaisyuBox(ByVal PI_Box As Ctl_GcCdBox, ByVal PI_Name As String, ByVal PI_Top As Integer)
        Dim lbl As New Label() With {.Left = 280, .Top = PI_Top + 3, .Width = 170}
        PI_Box.SetBounds(198, PI_Top, 76, 19)
        PI_Box.Name = PI_Name
        PI_Box.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kaisyu
        PI_Box.orgLabelRm = lbl
        PI_Box.MaxLength = 14
        Me.Controls.AddRange(New Control() {PI_Box, lbl})
    End Sub

    Private Sub FRM_M42_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '締切形式を先に選ぶ (選択肢を作り直し、支払方法を消すため)
        Select Case m_SIME_TYPE
            Case FKDef.genmSimeType.Tuki : radSimeTuki.Checked = True
            Case FKDef.genmSimeType.Syu : radSimeSyu.Checked = True
            Case Else : radSimeTudo.Checked = True
        End Select
        SetSimeList()
        SelectDay(cboSimeYmd(0), m_SIME_YMD1)
        SelectDay(cboSimeYmd(1), m_SIME_YMD2)
        SelectDay(cboSimeYmd(2), m_SIME_YMD3)
        SetKaisyu(txtKaisyuCd(0), m_KAISYU_CD1, m_KAISYU_NM1)
        SetKaisyu(txtKaisyuCd(1), m_KAISYU_CD2, m_KAISYU_NM2)
        SetKaisyu(txtKaisyuCd(2), m_KAISYU_CD3, m_KAISYU_NM3)
        SetKaisyu(txtKaisyuCdTudo, m_KAISYU_CD_TUDO, m_KAISYU_NM_TUDO)
        m_Loaded = True
    End Sub

    Private Sub radSimeTuki_CheckedChanged(sender As Object, e As EventArgs) Handles radSimeTuki.CheckedChanged, radSimeSyu.CheckedChanged, radSimeTudo.CheckedChanged
        If Not CType(sender, RadioButton).Checked OrElse Not m_Loaded Then Exit Sub
        SetSimeList()
        For Each box As Ctl_GcCdBox In {txtKaisyuCd(0), txtKaisyuCd(1), txtKaisyuCd(2), txtKaisyuCdTudo}
            SetKaisyu(box, "", "")
        Next
    End Sub

    ''' <summary>締切形式に合わせて締日の選択肢と入力できる項目を決める</summary>
    Private Sub SetSimeList()
        For Each cbo As ComboBox In cboSimeYmd
            cbo.Items.Clear()
        Next
        If radSimeTuki.Checked Then
            For d As Integer = 1 To 27
                cboSimeYmd(0).Items.Add(CStr(d))
            Next
            cboSimeYmd(0).Items.Add("99")
            For d As Integer = 0 To 27
                cboSimeYmd(1).Items.Add(CStr(d))
                cboSimeYmd(2).Items.Add(CStr(d))
            Next
            cboSimeYmd(1).Items.Add("99")
            cboSimeYmd(2).Items.Add("99")
            cboSimeYmd(0).SelectedIndex = cboSimeYmd(0).Items.Count - 1
        ElseIf radSimeSyu.Checked Then
            For d As Integer = 91 To 97
                cboSimeYmd(0).Items.Add(CStr(d))
            Next
            cboSimeYmd(1).Items.Add("0")
            cboSimeYmd(2).Items.Add("0")
            cboSimeYmd(0).SelectedIndex = 0
        Else
            For Each cbo As ComboBox In cboSimeYmd
                cbo.Items.Add("0")
            Next
            cboSimeYmd(0).SelectedIndex = 0
        End If
        If cboSimeYmd(1).SelectedIndex < 0 Then cboSimeYmd(1).SelectedIndex = 0
        If cboSimeYmd(2).SelectedIndex < 0 Then cboSimeYmd(2).SelectedIndex = 0
        cboSimeYmd(0).Enabled = Not radSimeTudo.Checked
        txtKaisyuCd(0).ReadOnly = radSimeTudo.Checked
        For i As Integer = 1 To 2
            cboSimeYmd(i).Enabled = radSimeTuki.Checked
            txtKaisyuCd(i).ReadOnly = Not radSimeTuki.Checked
        Next
        txtKaisyuCdTudo.ReadOnly = Not radSimeTudo.Checked
    End Sub

    Private Shared Sub SelectDay(ByVal PI_Cbo As ComboBox, ByVal PI_Day As Integer)
        Dim idx As Integer = PI_Cbo.Items.IndexOf(CStr(PI_Day))
        If idx >= 0 Then PI_Cbo.SelectedIndex = idx
    End Sub

    Private Shared Sub SetKaisyu(ByVal PI_Box As Ctl_GcCdBox, ByVal PI_Cd As String, ByVal PI_Nm As String)
        PI_Box.Text = If(PI_Cd, "").Trim
        PI_Box.m_Rm = If(PI_Nm, "").Trim
        PI_Box.orgLabelRm.Text = PI_Box.m_Rm
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If radSimeTuki.Checked Then
            m_SIME_TYPE = FKDef.genmSimeType.Tuki
        ElseIf radSimeSyu.Checked Then
            m_SIME_TYPE = FKDef.genmSimeType.Syu
        Else
            m_SIME_TYPE = FKDef.genmSimeType.Tudo
        End If
        m_SIME_YMD1 = CInt(cboSimeYmd(0).Text)
        m_SIME_YMD2 = CInt(cboSimeYmd(1).Text)
        m_SIME_YMD3 = CInt(cboSimeYmd(2).Text)
        GetKaisyu(txtKaisyuCd(0), m_KAISYU_CD1, m_KAISYU_NM1)
        GetKaisyu(txtKaisyuCd(1), m_KAISYU_CD2, m_KAISYU_NM2)
        GetKaisyu(txtKaisyuCd(2), m_KAISYU_CD3, m_KAISYU_NM3)
        GetKaisyu(txtKaisyuCdTudo, m_KAISYU_CD_TUDO, m_KAISYU_NM_TUDO)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>入力されたコードの名称をマスタで引き直して返す (無いコードは名称なし)</summary>
    Private Shared Sub GetKaisyu(ByVal PI_Box As Ctl_GcCdBox, ByRef PO_Cd As String, ByRef PO_Nm As String)
        PO_Cd = PI_Box.Text.Trim
        PI_Box.CdCheck()
        PO_Nm = PI_Box.m_Rm
    End Sub

End Class
