''' <summary>
''' 在庫の読み取り: 倉庫別品目 (M53_SOUKO_HIN) の繰越、入出庫累計 (R31_SOUKO_HIN)、発注残、受注残。
''' 累計の日付は運用設定 ZAIKO_KJN (入出庫日 INOUT_YMD / 伝票日付 DEN_YMD) で決める。
''' </summary>
Public Module FK11

    ''' <summary>倉庫別品目の繰越と在庫限度</summary>
    Public Structure gtypFK11ZaikoM
        Public ST_KAZN_YMD As String
        Public ST_KAZN_SUR As Decimal
        Public ST_KAZN_JUR As Decimal
        Public ST_KAZN_KIN_NUKI As Decimal
        Public SAITEI_ZAI As Decimal
        Public SAIDAI_ZAI As Decimal
    End Structure

    ''' <summary>gtypFK11ZaikoM と同じ中身 (StockData.StockMaster と書くファイル用)。</summary>
    Public Structure StockMaster
        Public ST_KAZN_YMD As String
        Public ST_KAZN_SUR As Decimal
        Public ST_KAZN_JUR As Decimal
        Public ST_KAZN_KIN_NUKI As Decimal
        Public SAITEI_ZAI As Decimal
        Public SAIDAI_ZAI As Decimal
    End Structure

    ''' <summary>入出庫の累計 (数量・重量・税抜金額、うち出庫の数量・重量)</summary>
    Public Structure gtypFK11RuikeiSum
        Public SUR As Decimal
        Public JUR As Decimal
        Public ZEIOFF As Decimal
        Public SYUKKA_SUR As Decimal
        Public SYUKKA_JUR As Decimal
    End Structure

    ''' <summary>受注残から除く明細</summary>
    Public Structure gtypFK11JogaiMeisai
        ''' <summary>
        ''' This is the document number to exclude. Paired with MEI_SEQ 0 it means the whole
        ''' document; a nonzero MEI_SEQ means a single line.
        ''' </summary>
        Public DATA_NO As Integer
        Public MEI_SEQ As Integer

        Public Sub Initialize()
            DATA_NO = 0
            MEI_SEQ = 0
        End Sub
    End Structure

    Private Function DateCol() As String
        Return If(gunyZAIKO_KJN = genmZaikoKjn.HaitYmd, "INOUT_YMD", "DEN_YMD")
    End Function

    ''' <summary>倉庫別品目を読む。0: あり。15: なし (繰越 0)。負: エラー。PO_ZaikoYouhi に品目の在庫要否。</summary>
    Public Function Read_M53_SOUKO_HIN(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByRef PO_Rec As gtypFK11ZaikoM,
                                       ByRef PO_ZaikoYouhi As genmZaikoYouhi, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        PO_Rec = New gtypFK11ZaikoM With {.ST_KAZN_YMD = ""}
        Try
            Dim ds As New DataSet
            ' The query is driven from the item master M52_HIN with a LEFT JOIN. An item that has
            ' no row for this warehouse still returns one row, carrying ZAIKO_YOUHI and nulls in
            ' every SH column. Arguments bind by position: @P1 is the company, @P2 the warehouse
            ' and @P3 the item.
            Dim ret = gcnnMain.ExecuteAdapter("SELECT HN.ZAIKO_YOUHI, SH.ST_KAZN_YMD, SH.ST_KAZN_SUR, SH.ST_KAZN_JUR, SH.ST_KAZN_KIN_NUKI, SH.SAITEI_ZAI, SH.SAIDAI_ZAI " &
                                              "FROM M52_HIN AS HN LEFT JOIN M53_SOUKO_HIN AS SH ON SH.KAISYA_CD = HN.KAISYA_CD AND SH.HIN_CD = HN.HIN_CD AND SH.SOUKO_CD = @P2 " &
                                              "WHERE HN.KAISYA_CD = @P1 AND HN.HIN_CD = @P3", ds, "", gstrKaiCd, Trim(PI_SoukoCd), Trim(PI_HinCd))
            If ret < 0 Then
                PO_ErrMsg = "倉庫別品目マスタの読み込みに失敗しました。"
                Return -255
            End If
            ' Inv means the item itself is absent from M52_HIN. The function returns 15 without
            ' touching PO_ZaikoYouhi.
            If ret = Com01Def.Com01Err.Inv Then Return 15
            Dim r As DataRow = ds.Tables(0).Rows(0)
            ' A null ZAIKO_YOUHI becomes 0 before the cast to genmZaikoYouhi. This value is
            ' returned even when the warehouse row is missing.
            PO_ZaikoYouhi = CType(CInt(NzDb(r("ZAIKO_YOUHI"), 0)), genmZaikoYouhi)
            ' A null carry-over date is the marker that the LEFT JOIN found no M53 row. A
            ' warehouse row whose date is null is handled the same way. Either case returns 15
            ' with zero carry-over and the item's ZaikoYouhi already filled.
            If IsDBNull(r("ST_KAZN_YMD")) Then Return 15
            PO_Rec.ST_KAZN_YMD = CStr(r("ST_KAZN_YMD")).Trim
            PO_Rec.ST_KAZN_SUR = CDec(NzDb(r("ST_KAZN_SUR"), 0))
            PO_Rec.ST_KAZN_JUR = CDec(NzDb(r("ST_KAZN_JUR"), 0))
            PO_Rec.ST_KAZN_KIN_NUKI = CDec(NzDb(r("ST_KAZN_KIN_NUKI"), 0))
            PO_Rec.SAITEI_ZAI = CDec(NzDb(r("SAITEI_ZAI"), 0))
            PO_Rec.SAIDAI_ZAI = CDec(NzDb(r("SAIDAI_ZAI"), 0))
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "倉庫別品目マスタの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' This overload delegates to the gtypFK11ZaikoM version and copies each field into
    ''' StockMaster. Callers of either overload therefore get the same return codes and the same
    ''' reset values.
    ''' </summary>
    Public Function Read_M53_SOUKO_HIN(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByRef PO_Rec As StockMaster,
                                       ByRef PO_ZaikoYouhi As genmZaikoYouhi, ByRef PO_ErrMsg As String) As Integer
        Dim r As gtypFK11ZaikoM
        Dim ret As Integer = Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, r, PO_ZaikoYouhi, PO_ErrMsg)
        PO_Rec = New StockMaster With {.ST_KAZN_YMD = r.ST_KAZN_YMD, .ST_KAZN_SUR = r.ST_KAZN_SUR, .ST_KAZN_JUR = r.ST_KAZN_JUR,
                                       .ST_KAZN_KIN_NUKI = r.ST_KAZN_KIN_NUKI, .SAITEI_ZAI = r.SAITEI_ZAI, .SAIDAI_ZAI = r.SAIDAI_ZAI}
        Return ret
    End Function

    Private Function SumR31(ByVal PI_Where As String, ByRef PO_Sum As gtypFK11RuikeiSum, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Params() As Object) As Integer
        PO_Sum = New gtypFK11RuikeiSum
        Dim ds As New DataSet
        ' Rows with negative SUR count as outgoing stock, and their SUR and JUR are negated so the
        ' totals come out positive. Example: SUR +10/-3/-2 with JUR 100/-30/-20 gives SUR 5, JUR
        ' 50, SYUKKA_SUR 5, SYUKKA_JUR 50.
        Dim ret = gcnnMain.ExecuteAdapter("SELECT ISNULL(SUM(SUR), 0) AS SUR, ISNULL(SUM(JUR), 0) AS JUR, ISNULL(SUM(ZEIOFF), 0) AS ZEIOFF, " &
                                          "ISNULL(SUM(CASE WHEN SUR < 0 THEN -SUR ELSE 0 END), 0) AS SYUKKA_SUR, " &
                                          "ISNULL(SUM(CASE WHEN SUR < 0 THEN -JUR ELSE 0 END), 0) AS SYUKKA_JUR " &
                                          "FROM R31_SOUKO_HIN WHERE " & PI_Where, ds, "", PI_Params)
        If ret < 0 Then
            PO_ErrMsg = "入出庫累計の読み込みに失敗しました。"
            Return -255
        End If
        If ret = Com01Def.Com01Err.Ok Then
            Dim r As DataRow = ds.Tables(0).Rows(0)
            PO_Sum.SUR = CDec(NzDb(r("SUR"), 0))
            PO_Sum.JUR = CDec(NzDb(r("JUR"), 0))
            PO_Sum.ZEIOFF = CDec(NzDb(r("ZEIOFF"), 0))
            PO_Sum.SYUKKA_SUR = CDec(NzDb(r("SYUKKA_SUR"), 0))
            PO_Sum.SYUKKA_JUR = CDec(NzDb(r("SYUKKA_JUR"), 0))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 繰越日の翌日から基準日まで (PI_KjnInclude=False なら基準日の前日まで) の入出庫累計。
    ''' 伝票分類 PI_DenBnr・データNo PI_DataNo の伝票 (編集中の伝票) の分は除く。
    ''' </summary>
    Public Function GetRuikeiSum(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_StKaznYmd As String, ByVal PI_KjnYmd As String,
                                 ByRef PO_Sum As gtypFK11RuikeiSum, ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_DenBnr As String = "", Optional ByVal PI_DataNo As Integer = 0,
                                 Optional ByVal PI_KjnInclude As Boolean = True) As Integer
        PO_ErrMsg = ""
        Try
            ' The column name is chosen by DateCol and concatenated into the WHERE text. Only the
            ' two literals INOUT_YMD and DEN_YMD can reach the SQL.
            Dim c As String = DateCol()
            ' The lower bound is strict, so movements dated on the carry-over date itself are
            ' treated as already inside the carry-over. With PI_KjnInclude False, the upper bound
            ' becomes strict and the base date's own movements are left out.
            Dim w As String = "KAISYA_CD = @P1 AND SOUKO_CD = @P2 AND HIN_CD = @P3 AND " & c & " > @P4 AND " & c & If(PI_KjnInclude, " <= ", " < ") & "@P5" &
                              " AND NOT (DEN_BNR_CD = @P6 AND DATA_NO = @P7)"
            ' Both dates pass through DigitsOf, so the comparison is textual on digits alone,
            ' whatever separators the input had.
            Return SumR31(w, PO_Sum, PO_ErrMsg, gstrKaiCd, Trim(PI_SoukoCd), Trim(PI_HinCd), DigitsOf(PI_StKaznYmd), DigitsOf(PI_KjnYmd), Trim(PI_DenBnr), PI_DataNo)
        Catch ex As Exception
            PO_ErrMsg = "入出庫累計の読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>GetRuikeiSum が除いた伝票 (PI_DenBnr・PI_DataNo) の、同じ期間の入出庫累計。</summary>
    Public Function GetRuikeiSum_Moto(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_StKaznYmd As String, ByVal PI_KjnYmd As String,
                                      ByRef PO_Sum As gtypFK11RuikeiSum, ByRef PO_ErrMsg As String,
                                      Optional ByVal PI_DenBnr As String = "", Optional ByVal PI_DataNo As Integer = 0) As Integer
        PO_ErrMsg = ""
        Try
            Dim c As String = DateCol()
            ' This uses the same window as GetRuikeiSum with the base date always included, but
            ' keeps only the excluded document's rows. Called with the same arguments, the two
            ' sums add up to the full total for the window.
            Dim w As String = "KAISYA_CD = @P1 AND SOUKO_CD = @P2 AND HIN_CD = @P3 AND " & c & " > @P4 AND " & c & " <= @P5 AND DEN_BNR_CD = @P6 AND DATA_NO = @P7"
            Return SumR31(w, PO_Sum, PO_ErrMsg, gstrKaiCd, Trim(PI_SoukoCd), Trim(PI_HinCd), DigitsOf(PI_StKaznYmd), DigitsOf(PI_KjnYmd), Trim(PI_DenBnr), PI_DataNo)
        Catch ex As Exception
            PO_ErrMsg = "入出庫累計の読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 発注残 (発注数 - 入荷数、入荷済でない明細) の数量・重量。納期 PI_YmdFr～PI_YmdTo (空は制限なし)。
    ''' PI_JogaiHDataNo の発注は除く。
    ''' </summary>
    Public Function GetHtuZanSur(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByVal PI_YmdFr As String, ByVal PI_YmdTo As String,
                                 ByRef PO_Sur As Decimal, ByRef PO_Jur As Decimal, ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_JogaiHDataNo As Integer = 0, Optional ByVal PI_JogaiHMeiSeq As Integer = 0,
                                 Optional ByVal PI_Dummy As Integer = 0) As Integer
        PO_ErrMsg = ""
        PO_Sur = 0D
        PO_Jur = 0D
        Try
            ' The remaining quantity is the ordered amount minus the received amount for each
            ' line. Lines flagged fully received (genmNyuukaFl.All) and orders whose header is in
            ' the Pooling state are left out.
            Dim sql As String = "SELECT ISNULL(SUM(HB.SUR - HB.NYUUKA_SUR), 0) AS SUR, ISNULL(SUM(HB.JUR - HB.NYUUKA_JUR), 0) AS JUR " &
                                "FROM D22_HTU_BD AS HB INNER JOIN D21_HTU_HD AS HH ON HH.KAISYA_CD = HB.KAISYA_CD AND HH.HDATA_NO = HB.HDATA_NO " &
                                "WHERE HB.KAISYA_CD = @P1 AND HB.SOUKO_CD = @P2 AND HB.HIN_CD = @P3 AND HB.NYUUKA_FL <> @P4 AND HH.HTU_STATE <> @P5 " &
                                "AND NOT (HB.HDATA_NO = @P6 AND (@P7 = 0 OR HB.HMEI_SEQ = @P7))"
            ' The delivery-date bounds are added only when DigitsOf leaves digits. @P8 and @P9
            ' keep fixed positions in the argument list either way.
            If DigitsOf(PI_YmdFr) <> "" Then sql &= " AND HB.NOUKI_YMD >= @P8"
            If DigitsOf(PI_YmdTo) <> "" Then sql &= " AND HB.NOUKI_YMD <= @P9"
            Dim ds As New DataSet
            Dim ret = gcnnMain.ExecuteAdapter(sql, ds, "", gstrKaiCd, Trim(PI_SoukoCd), Trim(PI_HinCd), CInt(genmNyuukaFl.All), CInt(genmHtuState.Pooling),
                                              PI_JogaiHDataNo, PI_JogaiHMeiSeq, DigitsOf(PI_YmdFr), DigitsOf(PI_YmdTo))
            If ret < 0 Then
                PO_ErrMsg = "発注残の読み込みに失敗しました。"
                Return -255
            End If
            If ret = Com01Def.Com01Err.Ok Then
                PO_Sur = CDec(NzDb(ds.Tables(0).Rows(0)("SUR"), 0))
                PO_Jur = CDec(NzDb(ds.Tables(0).Rows(0)("JUR"), 0))
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "発注残の読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>受注残 (受注数 - 出荷数、出荷済でない明細) の数量・重量。PI_Jogai の明細は除く。</summary>
    Public Function GetJyuZanSur(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByRef PO_Sur As Decimal, ByRef PO_Jur As Decimal,
                                 ByRef PO_ErrMsg As String, Optional ByVal PI_Jogai As List(Of gtypFK11JogaiMeisai) = Nothing,
                                 Optional ByVal PI_JogaiJDataNo As Integer = 0, Optional ByVal PI_JogaiJMeiSeq As Integer = 0) As Integer
        PO_ErrMsg = ""
        PO_Sur = 0D
        PO_Jur = 0D
        Try
            Dim ds As New DataSet
            ' Rows are fetched unsummed because the exclusion list has a variable length. The list
            ' is applied in the loop below instead of in SQL.
            Dim ret = gcnnMain.ExecuteAdapter("SELECT JB.JDATA_NO, JB.JMEI_SEQ, JB.SUR - JB.SYUKKA_SUR AS ZAN_SUR, JB.JUR - JB.SYUKKA_JUR AS ZAN_JUR " &
                                              "FROM D07_JYU_BD AS JB WHERE JB.KAISYA_CD = @P1 AND JB.SOUKO_CD = @P2 AND JB.HIN_CD = @P3 AND JB.SYUKKA_FL <> @P4",
                                              ds, "", gstrKaiCd, Trim(PI_SoukoCd), Trim(PI_HinCd), CInt(genmSyukkaFl.All))
            If ret < 0 Then
                PO_ErrMsg = "受注残の読み込みに失敗しました。"
                Return -255
            End If
            If ret = Com01Def.Com01Err.Ok Then
                For Each r As DataRow In ds.Tables(0).Rows
                    Dim dno As Integer = CInt(r("JDATA_NO")), seq As Integer = CInt(r("JMEI_SEQ"))
                    ' The single exclusion uses the same rule as GetHtuZanSur: a JMeiSeq of 0
                    ' drops every line of that order.
                    If dno = PI_JogaiJDataNo AndAlso (PI_JogaiJMeiSeq = 0 OrElse seq = PI_JogaiJMeiSeq) Then Continue For
                    ' Each list entry follows the same rule. An entry with MEI_SEQ 0 drops the
                    ' whole document, and an entry left as gtypFK11JogaiMeisai.Initialize sets it
                    ' (0/0) drops all lines of data number 0.
                    If PI_Jogai IsNot Nothing AndAlso PI_Jogai.Exists(Function(j) j.DATA_NO = dno AndAlso (j.MEI_SEQ = 0 OrElse j.MEI_SEQ = seq)) Then Continue For
                    PO_Sur += CDec(NzDb(r("ZAN_SUR"), 0))
                    PO_Jur += CDec(NzDb(r("ZAN_JUR"), 0))
                Next
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "受注残の読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>品目の売上数量の累計 (全期間、計上済) と件数。</summary>
    Public Function GetUriRuiSur(ByVal PI_HinCd As String, ByRef PO_RuiSur As Decimal, ByRef PO_DenCnt As Decimal, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        PO_RuiSur = 0D
        PO_DenCnt = 0D
        Try
            Dim ds As New DataSet
            ' The sum is restricted to document class '5' only. It is not filtered by warehouse or
            ' date, so it covers every warehouse and the whole history. CNT counts R31 rows, not
            ' distinct documents.
            Dim ret = gcnnMain.ExecuteAdapter("SELECT ISNULL(SUM(SUR), 0) AS SUR, COUNT(*) AS CNT FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1 AND HIN_CD = @P2 AND DEN_BNR_CD = '5'",
                                              ds, "", gstrKaiCd, Trim(PI_HinCd))
            If ret < 0 Then
                PO_ErrMsg = "売上累計の読み込みに失敗しました。"
                Return -255
            End If
            If ret = Com01Def.Com01Err.Ok Then
                ' The stored sum is negated to give a positive sales quantity. Example: a stored
                ' total of -40 yields PO_RuiSur 40.
                PO_RuiSur = -CDec(NzDb(ds.Tables(0).Rows(0)("SUR"), 0))
                PO_DenCnt = CDec(NzDb(ds.Tables(0).Rows(0)("CNT"), 0))
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "売上累計の読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

End Module
