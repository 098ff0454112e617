Imports GrapeCity.Win.Editors

''' <summary>コンボ（フォーカス・ロックで背景色が変わる。表示文字と値（Tag）の組を持つ）</summary>
Public Class Ctl_GcColorCombo
    Inherits GcComboBox

    ''' <summary>
    ''' Starts as Color.Empty and is handed to CtlDef.ShowInputColor on every focus or read-only
    ''' change, together with the current state.
    ''' </summary>
    Private m_NormalBackColor As Color = Color.Empty

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    ''' <summary>リストに表示文字と値（SelectedItem.Tag で取り出す）の項目を追加する</summary>
    Public Sub AddList(ByVal PI_Text As String, ByVal PI_Value As Object)
        ' Each item carries one SubItem for the shown text and keeps the value in Tag; Items.Add
        ' does not check for repeats, so adding the same text twice gives two entries.
        Dim item As New ListItem(New SubItem(PI_Text))
        item.Tag = PI_Value
        Me.Items.Add(item)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        CtlDef.ShowInputColor(Me, m_NormalBackColor, True, Me.ReadOnly)
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        CtlDef.ShowInputColor(Me, m_NormalBackColor, False, Me.ReadOnly)
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnReadOnlyChanged(ByVal e As EventArgs)
        CtlDef.ShowInputColor(Me, m_NormalBackColor, Me.Focused, Me.ReadOnly)
        MyBase.OnReadOnlyChanged(e)
    End Sub

End Class
