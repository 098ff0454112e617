' Stand-in for the error that VBReport8 throws when a report error is not let pass, and its error kinds.
Namespace AdvanceSoftware.VBReport8.Shared

    Public Enum ReportErrorCode
        FileNotFound = 1
        SheetNotFound = 2
        CellNotFound = 3
        DocumentNotFound = 4
        ReportNotStarted = 5
        PageNotStarted = 6
    End Enum

    Public Class ReportException
        Inherits Exception

        Public Sub New(code As ReportErrorCode, message As String)
            MyBase.New(message)
            Me.ErrorCode = code
        End Sub

        Public ReadOnly Property ErrorCode As ReportErrorCode

    End Class

End Namespace
