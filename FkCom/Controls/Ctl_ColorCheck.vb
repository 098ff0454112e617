''' <summary>チェックボックス（フォーカスで背景色が変わる）</summary>
Public Class Ctl_ColorCheck
    Inherits CheckBox

    ''' <summary>
    ''' Stays Empty until the first focus change records the control's own color.
    ''' </summary>
    Private m_NormalBackColor As Color = Color.Empty

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        ' Never shown as locked; the color is set before the base raises GotFocus.
        CtlDef.ShowInputColor(Me, m_NormalBackColor, True, False)
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        CtlDef.ShowInputColor(Me, m_NormalBackColor, False, False)
        MyBase.OnLostFocus(e)
    End Sub

End Class
