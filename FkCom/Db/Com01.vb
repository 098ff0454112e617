''' <summary>The one door to the database: runs the T-SQL text it is given.</summary>
Public Class Com01

    Public m_DBServerFl As Com01Def.genmDBServerFl = Com01Def.genmDBServerFl.Self
    Public DatabaseNm As String = ""

    Public Function ReadUdl(ByVal PI_UdlPath As String, ByRef PO_CnString As String) As Com01Def.Com01Err
        Throw New NotImplementedException()
    End Function

    ' New SQL passes its values as parameters: @P1, @P2 ... in the text stand for PI_Params(0), PI_Params(1) ...
    Public Function RunSql(ByVal PI_Sql As String) As Com01Def.Com01Err
        Return RunSql(PI_Sql, 0)
    End Function

    Public Function RunSql(ByVal PI_Sql As String, ByRef PO_Count As Integer, ByVal ParamArray PI_Params() As Object) As Com01Def.Com01Err
        Throw New NotImplementedException()
    End Function

    Public Function ExecuteAdapter(ByVal PI_Sql As String, ByRef PO_Ds As DataSet, ByVal PI_TableNm As String, ByVal ParamArray PI_Params() As Object) As Com01Def.Com01Err
        Throw New NotImplementedException()
    End Function

    Public Function BeginTrans() As Com01Def.Com01Err
        Throw New NotImplementedException()
    End Function

    Public Function Commit() As Com01Def.Com01Err
        Throw New NotImplementedException()
    End Function

    Public Function RollBack() As Com01Def.Com01Err
        Throw New NotImplementedException()
    End Function

    Public Function GetSvrTime(ByVal PI_DateOnly As Boolean) As String
        Throw New NotImplementedException()
    End Function

    Public Function Get_JaoanStandartTime() As Date
        Throw New NotImplementedException()
    End Function

End Class
