''' <summary>
''' 伝票設定 (FRM_D11_011): 表示項目と機能項目 (g_Settei) の ON/OFF。OK で g_Settei に入れて閉じる。
''' </summary>
Public Class FRM_D11_011
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled by Group in the order of Hyoji_ItemName, so box i maps to Hyoji_ItemValue(i).
    ''' </summary>
    Friend chkHyoji As New List(Of CheckBox)
    ''' <summary>
    ''' Filled the same way for the function items, so box i maps to Kinou_ItemValue(i).
    ''' </summary>
    Friend chkKinou As New List(Of CheckBox)
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    Friend btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        MyBase.New()
        Me.Text = "伝票設定"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel

        Dim pnl As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(10)}
        pnl.Controls.Add(Group("表示項目", g_Settei.Hyoji_ItemName, g_Settei.Hyoji_ItemValue, chkHyoji))
        pnl.Controls.Add(Group("機能", g_Settei.Kinou_ItemName, g_Settei.Kinou_ItemValue, chkKinou))
        Dim btns As New FlowLayoutPanel With {.AutoSize = True}
        btns.Controls.AddRange({btnOk, btnCancel})
        pnl.Controls.Add(btns)
        Me.Controls.Add(pnl)
    End Sub

    Private Shared Function Group(ByVal PI_Title As String, ByVal PI_Names As List(Of String), ByVal PI_Values As List(Of Boolean),
                                  ByVal PO_Checks As List(Of CheckBox)) As GroupBox
        Dim grp As New GroupBox With {.Text = PI_Title, .AutoSize = True}
        ' A height limit of 220 with wrapping makes the check boxes continue in a new column once
        ' one column is full. A width of 0 leaves the width unlimited.
        Dim flow As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Location = New Point(6, 18),
                                              .MaximumSize = New Size(0, 220), .WrapContents = True}
        For i As Integer = 0 To PI_Names.Count - 1
            ' PI_Values must hold at least as many entries as PI_Names, because they are read by
            ' the same index.
            Dim chk As New CheckBox With {.Text = PI_Names(i), .AutoSize = True, .Checked = PI_Values(i)}
            ' Added in name order, so the caller's list index matches the settings index used in
            ' btnOk_Click.
            PO_Checks.Add(chk)
            flow.Controls.Add(chk)
        Next
        grp.Controls.Add(flow)
        Return grp
    End Function

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' Writes each box back into g_Settei's value list by index. Cancel skips this, so the
        ' settings keep their values.
        For i As Integer = 0 To chkHyoji.Count - 1
            g_Settei.Hyoji_ItemValue(i) = chkHyoji(i).Checked
        Next
        For i As Integer = 0 To chkKinou.Count - 1
            g_Settei.Kinou_ItemValue(i) = chkKinou(i).Checked
        Next
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
