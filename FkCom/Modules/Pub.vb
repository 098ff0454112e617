''' <summary>Pub.RtnCode: 処理結果 (正常 0、該当なし 15 = Com01Err.Inv、エラー -255)。</summary>
Public NotInheritable Class Pub
    Public Enum RtnCode As Integer
        NORMAL_END = 0
        RECORD_NONE = 15
        PROGRAM_ERROR = -255
    End Enum
End Class
