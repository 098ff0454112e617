Partial Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Raised for each control added to this form; the empty body takes no action.
    ''' </summary>
    Private Sub FRM_M52_001_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded

    End Sub

    ''' <summary>
    ''' Raised when the form itself receives focus; nothing runs here.
    ''' </summary>
    Private Sub FRM_M52_001_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus

    End Sub

End Class
