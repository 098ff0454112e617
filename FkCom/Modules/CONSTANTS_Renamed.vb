''' <summary>処理結果の値。どの名前でも同じ値 (正常 0、該当なし -150、排他 -100、その他 -255)。</summary>
Public Module CONSTANTS_Renamed

    ''' <summary>
    ''' Several names share each value, so callers written against any of the namings compare equal.
    ''' FK01_GetSaiban's -150, -100 and -255 returns line up with RTN_SEARCH_NO_DATA, RTN_LOCK_ERR
    ''' and C_ERR.
    ''' </summary>
    Public Const RTN_OK As Integer = 0
    Public Const C_OK As Integer = 0
    Public Const C_NORMAL As Integer = 0
    Public Const DB_S_OK As Integer = 0
    Public Const DB_FUNCTION_OK As Integer = 0
    Public Const RTN_LOCK_ERR As Integer = -100
    Public Const C_ERR_DB_LOCK_ERR As Integer = -100
    Public Const RTN_SEARCH_NO_DATA As Integer = -150
    Public Const C_ERR As Integer = -255
    Public Const cFRS_NORMAL As Integer = 0
    Public Const cERR_TRAP As Integer = -255
    ''' <summary>整数の偽 (区分列の 0)</summary>
    Public Const cINT_FALSE As Integer = 0

End Module
