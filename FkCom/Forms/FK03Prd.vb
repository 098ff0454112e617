''' <summary>
''' 生産伝票の参照。単価は金額÷数量。
''' ShowSansyo は伝票の一覧を出し、選ばれた伝票を PO_SelLst に入れて 0、選ばれなければ 100、失敗は -255 を返す。
''' </summary>
Public Module FK03Prd

    ''' <summary>生産状態(PRD_STATE)のビット。</summary>
    Public Enum genmFK03PrdStateBit As Integer
        ''' <summary>
        ''' In StateCond, bit n matches PRD_STATE value n, so Finish selects PRD_STATE = 2. Any
        ''' covers all three and adds no condition.
        ''' </summary>
        Mi = &H1
        Start = &H2
        Finish = &H4
        Any = &H7
    End Enum

    ''' <summary>履歴データを対象にするか。</summary>
    Public Enum genmFK03PrdInitialCond_LogData As Integer
        OutOfUse = 0
    End Enum

    ''' <summary>
    ''' TANKA here receives the quotient column computed in SelectSql rather than a stored price.
    ''' </summary>
    Public Structure gtypFK03Prd
        Public DATA_NO As Integer
        Public DEN_NO As Integer
        Public DEN_YMD As String
        Public HIN_CD As String
        Public SUR As Decimal
        Public TANKA As Decimal
        Public KIN As Decimal
        Public Sub Initialize()
            DATA_NO = 0
            DEN_NO = 0
            DEN_YMD = ""
            HIN_CD = ""
            SUR = 0
            TANKA = 0
            KIN = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Open list form while ShowSlips runs. ShowSlips sets it back to Nothing on return.
    ''' </summary>
    Private m_SansyoForm As FRM_FK02

    ''' <summary>PI_MultiSelect・PI_CanUseDenpyoHyouji(伝票表示)は使わない(一行を選ぶ)。</summary>
    Public Function ShowSansyo(ByRef PI_OwnerForm As Form, ByRef PO_SelLst As List(Of gtypFK03Prd),
                               ByVal PI_State As genmFK03PrdStateBit,
                               ByVal PI_MultiSelect As Boolean, ByVal PI_CanUseDenpyoHyouji As Boolean,
                               ByVal PI_LogData As genmFK03PrdInitialCond_LogData,
                               Optional ByVal PI_Default_HinCd As String = "", Optional ByVal PI_IsLock_HinCd As Boolean = False) As Integer
        Dim d As New FK03Sansyo.SlipDef
        d.Title = "生産"
        ' The LEFT JOIN keeps slips whose item has no M52_HIN row. Their HIN_NM is NULL, so the
        ' name search cannot match them, but the slip number and memo still can.
        d.FromSql = "D61_PRD_HD H LEFT JOIN M52_HIN HN ON HN.KAISYA_CD = H.KAISYA_CD AND HN.HIN_CD = H.HIN_CD"
        ' 計算した単価を H.* (D61 の TANKA) より前に置き、TANKA の名はこちらに付く
        d.SelectSql = "CASE WHEN H.SUR <> 0 THEN H.KIN / H.SUR ELSE 0 END AS TANKA, H.*, HN.HIN_NM AS HIN_NM"
        d.TableAlias = "H" : d.NoCol = "H.DEN_NO"
        ' Free-text search matches item name or memo. H.DEN_NO is cast to text for the prefix
        ' match.
        d.NameCols = {"HN.HIN_NM", "H.MEMO"}
        d.Cols = {New FRM_FK02.gtypCol("DEN_NO", "伝票No", 80), New FRM_FK02.gtypCol("DEN_YMD", "生産日", 90),
                  New FRM_FK02.gtypCol("HIN_CD", "商品コード", 120), New FRM_FK02.gtypCol("HIN_NM", "商品名", 200),
                  New FRM_FK02.gtypCol("SUR", "数量", 80)}
        d.StateCond("H.PRD_STATE", PI_State, 3)
        ' 商品の指定があればその商品の伝票だけ
        If If(PI_Default_HinCd, "").Trim <> "" Then d.Cond("H.HIN_CD = ?", PI_Default_HinCd.Trim)
        Return FK03Sansyo.ShowSlips(PI_OwnerForm, d, PO_SelLst, m_SansyoForm)
    End Function

    ''' <summary>出ている参照画面を閉じる。</summary>
    Public Sub EndSansyo()
        FK03Sansyo.EndSansyo(m_SansyoForm)
    End Sub

End Module
