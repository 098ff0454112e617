Imports GrapeCity.Win.Editors

''' <summary>文字入力（フォーカス・ロックで背景色が変わる）</summary>
Public Class Ctl_GcColorText
    Inherits GcTextBox

    ''' <summary>
    ''' Starts as Color.Empty and is passed to CtlDef.ShowInputColor on each focus or read-only
    ''' change.
    ''' </summary>
    Private m_NormalBackColor As Color = Color.Empty

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        ' ShowInputColor runs before MyBase.OnGotFocus, so whatever it sets is in place before
        ' GotFocus handlers run.
        CtlDef.ShowInputColor(Me, m_NormalBackColor, True, Me.ReadOnly)
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        CtlDef.ShowInputColor(Me, m_NormalBackColor, False, Me.ReadOnly)
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnReadOnlyChanged(ByVal e As EventArgs)
        ' Passes Me.Focused so locking a focused control keeps its focused state.
        CtlDef.ShowInputColor(Me, m_NormalBackColor, Me.Focused, Me.ReadOnly)
        MyBase.OnReadOnlyChanged(e)
    End Sub

End Class
