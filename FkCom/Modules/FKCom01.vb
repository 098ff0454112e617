''' <summary>FKCom01.C_OK: 正常 (CONSTANTS_Renamed.C_OK と同じ値)。</summary>
Public NotInheritable Class FKCom01
    Public Const C_OK As Integer = CONSTANTS_Renamed.C_OK
End Class
