''' <summary>
''' 処理中表示(進捗)フォーム。作ると呼び出し元の前に表示され、処理の段階名・進捗バー・中止ボタンを出す。
''' 段階名は New の PI_Msg の順に 0,1,2... 。CountUp/ShowProgress/SetBarValue で段階とバーを進め、
''' 中止ボタンが押されると CancelClicked が True になる。
''' </summary>
Public Class FRM_COM09_001
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stage names, indexed by PI_Idx in ShowProgress.
    ''' </summary>
    Private ReadOnly m_Msg() As String
    Private ReadOnly lblMsg As New Label()
    Private ReadOnly pbr As New ProgressBar()
    Private ReadOnly lblCount As New Label()
    Private WithEvents btnCancel As New Button()

    ''' <summary>中止ボタンが押された。</summary>
    Public Property CancelClicked As Boolean

    Public Sub New(ByVal PI_Owner As Form, ByVal PI_CanCancel As Boolean, ByVal ParamArray PI_Msg() As String)
        MyBase.New()
        ' If Nothing is passed explicitly, the ParamArray is Nothing. The empty array keeps the
        ' bounds check in ShowProgress valid.
        m_Msg = If(PI_Msg, New String() {})
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        ' There is no close box, so the form is closed only by the caller.
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = If(PI_Owner Is Nothing, FormStartPosition.CenterScreen, FormStartPosition.CenterParent)
        Me.ClientSize = New Size(360, 110)
        Me.Text = If(PI_Owner Is Nothing, "処理中", PI_Owner.Text)
        lblMsg.SetBounds(12, 10, 336, 20)
        pbr.SetBounds(12, 34, 336, 20)
        lblCount.SetBounds(12, 58, 200, 20)
        btnCancel.SetBounds(268, 74, 80, 26)
        btnCancel.Text = "中止"
        btnCancel.Visible = PI_CanCancel
        Me.Controls.AddRange(New Control() {lblMsg, pbr, lblCount, btnCancel})
        ' Calls ShowProgress(0, 0, 1). The label shows m_Msg(0) if it exists, the bar is empty at
        ' maximum 1, and the count reads "0 / 1".
        SetBarValue(1, 0, 0)
        ' Both branches show the form modelessly, so New returns at once and the caller goes on
        ' with its work while the form stays up.
        If PI_Owner Is Nothing OrElse Not PI_Owner.Visible Then
            Me.Show()
        Else
            Me.Show(PI_Owner)
            ' CenterParent は Show では効かないので自分で寄せる
            Me.Location = New Point(PI_Owner.Left + (PI_Owner.Width - Me.Width) \ 2, PI_Owner.Top + (PI_Owner.Height - Me.Height) \ 2)
        End If
        ' Paints now instead of waiting for the message loop.
        Me.Refresh()
    End Sub

    ''' <summary>バーの最大値・段階・値を設定する。</summary>
    Public Sub SetBarValue(ByVal PI_Max As Integer, ByVal PI_Idx As Integer, ByVal PI_Value As Integer)
        ShowProgress(PI_Idx, PI_Value, PI_Max)
    End Sub

    ''' <summary>段階 PI_Idx でバーを１つ進める。</summary>
    Public Sub CountUp(ByVal PI_Idx As Integer)
        ' Raises the maximum when the next value would pass it. For example, value 5 of maximum 5
        ' becomes 6 / 6 instead of being clamped.
        ShowProgress(PI_Idx, pbr.Value + 1, Math.Max(pbr.Maximum, pbr.Value + 1))
    End Sub

    ''' <summary>段階 PI_Idx、値 PI_Value／最大 PI_Max を表示する。</summary>
    Public Sub ShowProgress(ByVal PI_Idx As Integer, ByVal PI_Value As Integer, ByVal PI_Max As Integer)
        ' An out-of-range index keeps the previous stage text.
        If PI_Idx >= 0 AndAlso PI_Idx < m_Msg.Length Then lblMsg.Text = m_Msg(PI_Idx)
        ' The maximum is at least 1 and is set before the value, so the value is always within
        ' range. ShowProgress(2, 12, 10) shows 10 / 10. A maximum of 0 gives bar maximum 1, while
        ' the label still prints 0.
        pbr.Maximum = Math.Max(PI_Max, 1)
        pbr.Value = Math.Min(Math.Max(PI_Value, 0), pbr.Maximum)
        lblCount.Text = pbr.Value & " / " & Math.Max(PI_Max, 0)
        ' Repaints immediately for the same reason as in New.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Only sets a flag for the caller to poll. The click is seen only when the message loop runs.
    ''' Disabling the button makes further clicks do nothing.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        CancelClicked = True
        btnCancel.Enabled = False
    End Sub

End Class
