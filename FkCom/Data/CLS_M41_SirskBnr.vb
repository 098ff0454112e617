''' <summary>
''' 仕入先分類マスタ M41_SIRSK_BNR のアクセスクラス。一覧を MstDef.gtypBnr で返す。戻値 0:正常  15:該当なし  -255:エラー。
''' </summary>
Public Class CLS_M41_SirskBnr

    Public m_Com01 As Com01

    Public Sub New(ByRef PI_Com01 As Com01)
        ' Fails at construction rather than at the first read when no Com01 is given.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M41_SirskBnr初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    Public Function GetSirskBnr(ByVal PI_Kbn As String, ByRef PO_DataList As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer
        ' Passes this master's table, column name, display name and error location to ReadBnr;
        ' PI_Kbn and the outputs go through unchanged.
        Return ReadBnr(m_Com01, "M41_SIRSK_BNR", "SIRSK_BNR", "仕入先分類マスタ", "CLS_M41_SirskBnr" & vbCrLf & "GetSirskBnr", PI_Kbn, PO_DataList, PO_ErrMsg)
    End Function

End Class
