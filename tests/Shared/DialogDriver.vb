''' <summary>Runs PI_Action once on the first dialog of type T that opens (from a timer, as the dialog's own loop runs; ShowDialog blocks the test).</summary>
Public Class DialogDriver(Of T As Form)
    Implements IDisposable
    Private ReadOnly m_action As Action(Of T)
    Private m_done As Boolean
    Private WithEvents m_timer As New Timer With {.Interval = 100}

    Public Sub New(ByVal PI_Action As Action(Of T))
        m_action = PI_Action
        m_timer.Start()
    End Sub

    Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
        If m_done Then Exit Sub
        Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
        If f Is Nothing OrElse Not f.Visible Then Exit Sub
        m_done = True
        m_timer.Stop()
        m_action(f)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub
End Class
