''' <summary>
''' Closes the message boxes that a test's code shows, and keeps their texts. Mono's MessageBox is a modal
''' form; a WinForms timer keeps ticking in its loop and closes it.
''' </summary>
Public Class ModalCatcher
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The button the message boxes are closed with.</summary>
    Public Answer As DialogResult = DialogResult.Yes
    Private WithEvents m_timer As New Timer With {.Interval = 100}

    Public Sub New()
        m_timer.Start()
    End Sub

    Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(fld Is Nothing, f.Text, CStr(fld.GetValue(f))))
                f.DialogResult = Answer
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub

End Class
