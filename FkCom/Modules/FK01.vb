''' <summary>Start-up and the globals that every program shares.</summary>
Public Module FK01

    Public gcnnMain As Com01
    Public gstrPgID As String = ""
    Public gstrKaiCd As String = ""
    Public gstrInpMan As String = ""
    Public gstrTanmatu As String = ""
    Public gstrTanmatuName As String = ""
    Public gstrAddParam() As String = New String() {}

End Module
