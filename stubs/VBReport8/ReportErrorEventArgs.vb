' Stand-in for VBReport8's ReportErrorEventArgs, handed to CellReport.Error.
Imports AdvanceSoftware.VBReport8.Shared

Namespace AdvanceSoftware.VBReport8

    Public Class ReportErrorEventArgs
        Inherits EventArgs

        Public Sub New(code As ReportErrorCode, message As String)
            Me.ErrorCode = code
            Me.Message = message
        End Sub

        Public ReadOnly Property ErrorCode As ReportErrorCode
        Public ReadOnly Property Message As String
        ''' <summary>True（既定）なら帳票を止める。False にすると、その指示だけを飛ばして続ける</summary>
        Public Property Cancel As Boolean = True

    End Class

End Namespace
