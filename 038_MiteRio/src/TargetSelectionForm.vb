''' <summary>
''' [TargetSelectionForm]     対象変更（F8）：一覧に表示するマスタ（事業所／部課／担当者）の選択
''' </summary>
Public Class TargetSelectionForm
    Inherits System.Windows.Forms.Form

    ''' <summary>対象（0:事業所 1:部課 2:担当者）。呼出元が現在のシートを入れ、OK で選択値が入る</summary>
    Public m_Taisyo As Integer

    ''' <summary>
    ''' The three radios are direct children of the form, so they form one group where checking one
    ''' unchecks the others. btnOK_Click reads whichever one is checked.
    ''' </summary>
    Private WithEvents radJigyou As New RadioButton With {.Name = "radJigyou", .Text = "事業所", .Location = New Point(24, 20), .AutoSize = True}
    Private WithEvents radBuka As New RadioButton With {.Name = "radBuka", .Text = "部課", .Location = New Point(24, 48), .AutoSize = True}
    Private WithEvents radTanto As New RadioButton With {.Name = "radTanto", .Text = "担当者", .Location = New Point(24, 76), .AutoSize = True}
    Private WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK(F5)", .Location = New Point(24, 112), .Size = New Size(100, 26)}
    ''' <summary>
    ''' Together with CancelButton, Esc or a click closes the dialog as Cancel and leaves m_Taisyo
    ''' unchanged.
    ''' </summary>
    Private WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "ｷｬﾝｾﾙ(Esc)", .Location = New Point(130, 112), .Size = New Size(100, 26), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "対象変更"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        ' KeyPreview lets the form's KeyDown see F5 before the focused control does.
        Me.KeyPreview = True
        Me.ClientSize = New Size(256, 154)
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {radJigyou, radBuka, radTanto, btnOK, btnCancel})
    End Sub

    Private Sub TargetSelectionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The caller sets m_Taisyo before showing the form. Any value other than 0 or 1, for
        ' example 5, selects the staff radio.
        Select Case m_Taisyo
            Case 0
                radJigyou.Checked = True
            Case 1
                radBuka.Checked = True
            Case Else
                radTanto.Checked = True
        End Select
    End Sub

    Private Sub TargetSelectionForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            e.Handled = True
            ' F5 and the OK button take the same path.
            btnOK_Click(btnOK, EventArgs.Empty)
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If radJigyou.Checked Then
            m_Taisyo = 0
        ElseIf radBuka.Checked Then
            m_Taisyo = 1
        Else
            m_Taisyo = 2
        End If
        ' m_Taisyo is written before this line, so after ShowDialog returns OK the caller can read
        ' the chosen sheet from it.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
