''' <summary>
''' 得意先分類マスタ M31_TOKSK_BNR のアクセスクラス。一覧を MstDef.gtypBnr で返す。戻値 0:正常  15:該当なし  -255:エラー。
''' </summary>
Public Class CLS_M31_TokskBnr

    Public m_Com01 As Com01

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M31_TokskBnr初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    Public Function GetTokskBnr(ByVal PI_Kbn As String, ByRef PO_DataList As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer
        ' Hands ReadBnr the table, the column stem TOKSK_BNR, the label, the error context and
        ' PI_Kbn. Filling the list and choosing the return code are left to ReadBnr.
        Return ReadBnr(m_Com01, "M31_TOKSK_BNR", "TOKSK_BNR", "得意先分類マスタ", "CLS_M31_TokskBnr" & vbCrLf & "GetTokskBnr", PI_Kbn, PO_DataList, PO_ErrMsg)
    End Function

End Class
