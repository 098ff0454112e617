''' <summary>
''' 商品分類マスタ M51_HIN_BNR のアクセスクラス。一覧を MstDef.gtypBnr で返す。戻値 0:正常  15:該当なし  -255:エラー。
''' </summary>
Public Class CLS_M51_HinBnr

    Public m_Com01 As Com01

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M51_HinBnr初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    Public Function GetHinBnr(ByVal PI_Kbn As String, ByRef PO_DataList As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        GetHinBnr = -255
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "商品分類マスタのデータを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()
            Select Case SqlRead(m_Com01, "SELECT B.HIN_BNR_KBN, B.HIN_BNR_CD, B.HIN_BNR_NM, B.TRK_YMD, B.MNT_YMD, B.INPMAN, B.CNTER, T.TAN_RM AS INPMAN_RM FROM M51_HIN_BNR AS B " &
                                "LEFT JOIN M29_TANTO AS T ON T.KAISYA_CD = B.KAISYA_CD AND T.TAN_CD = B.INPMAN " &
                                "WHERE B.KAISYA_CD = @P1 AND B.HIN_BNR_KBN = @P2 ORDER BY B.HIN_BNR_CD", ds, gstrKaiCd, NzStr(PI_Kbn))
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    GetHinBnr = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "商品分類マスタの読み込みに失敗しました。"
                    Exit Try
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim r As New MstDef.gtypBnr
                r.Initialize()
                r.KBN = DrStr(dr, "HIN_BNR_KBN")
                r.CD = DrStr(dr, "HIN_BNR_CD")
                r.NM = DrStr(dr, "HIN_BNR_NM")
                r.TRK_YMD = DrYmd(dr, "TRK_YMD")
                r.MNT_YMD = DrYmd(dr, "MNT_YMD")
                r.INPMAN = DrStr(dr, "INPMAN")
                r.INPMAN_RM = DrStr(dr, "INPMAN_RM")
                r.CNTER = DrInt(dr, "CNTER")
                PO_DataList.Add(r)
            Next
            GetHinBnr = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & "CLS_M51_HinBnr" & vbCrLf & "GetHinBnr"
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

End Class
