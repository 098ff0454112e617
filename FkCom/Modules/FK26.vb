''' <summary>請求書の発行対象: 請求締切ヘッダ (LU10_SEIQ) から条件に合う請求先を gdtFK26_Seqsk に読む。</summary>
Public Module FK26

    ''' <summary>発行区分</summary>
    Public Enum enmFk26HakkoKbn As Integer
        ''' <summary>
        ''' Read by the Select Case in FK26_GetData_Seqsk. All adds no SEIQ_FL condition, Yet keeps
        ''' rows whose SEIQ_FL is not 1, and Already keeps rows whose SEIQ_FL is 1.
        ''' </summary>
        All = 0
        Yet = 1
        Already = 2
    End Enum

    ''' <summary>抽出条件</summary>
    Public Structure typFK26Joken
        Public PgId As String
        Public SimeYmd As String
        Public onlyPreSime As Boolean
        Public HakkoKbn As enmFk26HakkoKbn
        Public gokeiUriOnly As Boolean
        Public FuyoFukumu As Boolean
        Public Jogai As Boolean
        Public NyukinGrpKbn As String
        Public SeqskCdFr As String
        Public SeqskCdTo As String
        Public TokskBnrCd1 As String
        Public TanCd As String
        Public JigyouCd As String

        ''' <summary>
        ''' Resets every criterion: strings become "" rather than Nothing, flags become False and
        ''' HakkoKbn becomes All. A fresh criteria set therefore adds no optional filter except the
        ''' zero-amount exclusion, which applies because FuyoFukumu is False.
        ''' </summary>
        Public Sub Initialize()
            onlyPreSime = False : gokeiUriOnly = False : FuyoFukumu = False : Jogai = False
            PgId = "" : SimeYmd = "" : NyukinGrpKbn = "" : SeqskCdFr = "" : SeqskCdTo = ""
            TokskBnrCd1 = "" : TanCd = "" : JigyouCd = ""
            HakkoKbn = enmFk26HakkoKbn.All
        End Sub
    End Structure

    ''' <summary>
    ''' FK26_GetData_Seqsk takes no criteria parameter, so callers must fill this shared input
    ''' before the call.
    ''' </summary>
    Public gusrFK26_Joken As typFK26Joken
    ''' <summary>発行対象の請求先 (列: SEQSK_CD, SEQSK_NM1, SEQSK_NM2, ZENZAN, NYU_KIN, NYU_TYOSEI, KURIKOSI, URI_KIN, IKKATUZEI, KONZAN, SEIQ_SIM_YMD, SEIQ_FL, JIGYOU_RM, NYUKIN_GRP_KBN, TAX_PROC_FL; 出力済の印 Sumi は請求書の画面が足す)</summary>
    Public gdtFK26_Seqsk As New DataTable

    ''' <summary>
    ''' gusrFK26_Joken の請求先を読む。締日 (SimeYmd、onlyPreSime ならそれ以前の最新の締日でなく、その締日のものだけ)、
    ''' 発行区分、請求先コード範囲、事業所、担当者、入金グループ、得意先分類1。今回請求額 0 は FuyoFukumu のときだけ含む。
    ''' 0: 正常 (0 件を含む)。負: エラー (PO_ErrMsg)。
    ''' </summary>
    Public Function FK26_GetData_Seqsk(ByRef PO_ErrMsg As String) As Integer
        ' Cleared first, so on success the caller sees an empty message, including when no row
        ' matches.
        PO_ErrMsg = ""
        Try
            ' Structure assignment copies every field, so the whole query is built from one
            ' snapshot of gusrFK26_Joken.
            Dim j As typFK26Joken = gusrFK26_Joken
            Dim sql As New System.Text.StringBuilder
            ' The names come from M32_TOKSK through an inner join. A closing-header row whose
            ' billing code has no customer row for the company is therefore not returned at all.
            sql.Append("SELECT S.SEQSK_CD, T.TOKSK_NM1 AS SEQSK_NM1, T.TOKSK_NM2 AS SEQSK_NM2, S.ZENZAN, S.NYU_KIN, S.NYU_TYOSEI, S.KURIKOSI, S.URI_KIN, S.IKKATUZEI, S.KONZAN, S.SIME_YMD AS SEIQ_SIM_YMD, ")
            sql.Append("S.SEIQ_FL, ISNULL(J.JIGYOU_RM, '') AS JIGYOU_RM, ISNULL(T.NYUKIN_GRP_KBN, '') AS NYUKIN_GRP_KBN, T.TAX_PROC_FL ")
            sql.Append("FROM LU10_SEIQ AS S INNER JOIN M32_TOKSK AS T ON T.KAISYA_CD = S.KAISYA_CD AND T.TOKSK_CD = S.SEQSK_CD ")
            ' The LEFT JOIN keeps customers that have no office row, and ISNULL turns their
            ' JIGYOU_RM into an empty string.
            sql.Append("LEFT JOIN M20_JIGYOUSYO AS J ON J.KAISYA_CD = T.KAISYA_CD AND J.JIGYOU_CD = T.JIGYOU_CD ")
            sql.Append("WHERE S.KAISYA_CD = @P1 AND S.SIME_YMD = @P2 ")
            Select Case j.HakkoKbn
                ' Under SQL comparison rules, a NULL SEIQ_FL satisfies neither <> 1 nor = 1, so
                ' such a row is returned only when HakkoKbn is All.
                Case enmFk26HakkoKbn.Yet : sql.Append("AND S.SEIQ_FL <> 1 ")
                Case enmFk26HakkoKbn.Already : sql.Append("AND S.SEIQ_FL = 1 ")
            End Select
            ' Blank or space-only criteria add no clause. Both bounds are inclusive and each works
            ' alone; for example, From 100 with no To keeps every code >= 100.
            If Trim(j.SeqskCdFr) <> "" Then sql.Append("AND S.SEQSK_CD >= @P3 ")
            If Trim(j.SeqskCdTo) <> "" Then sql.Append("AND S.SEQSK_CD <= @P4 ")
            If Trim(j.JigyouCd) <> "" Then sql.Append("AND T.JIGYOU_CD = @P5 ")
            If Trim(j.TanCd) <> "" Then sql.Append("AND T.EIG_TNT_CD = @P6 ")
            If Trim(j.NyukinGrpKbn) <> "" Then sql.Append("AND T.NYUKIN_GRP_KBN = @P7 ")
            If Trim(j.TokskBnrCd1) <> "" Then sql.Append("AND T.TOKSK_BNR_CD1 = @P8 ")
            ' Unless FuyoFukumu is set, a row is dropped only when sales, lump-sum tax and current
            ' balance are all zero. URI_KIN 0, IKKATUZEI 0, KONZAN 500 stays because the balance
            ' is not zero.
            If Not j.FuyoFukumu Then sql.Append("AND NOT (S.URI_KIN = 0 AND S.IKKATUZEI = 0 AND S.KONZAN = 0) ")
            ' This runs in addition to the zero filter. With gokeiUriOnly, the 0/0/500 row above
            ' is dropped as well, and every row with URI_KIN 0 goes even when FuyoFukumu is set.
            If j.gokeiUriOnly Then sql.Append("AND S.URI_KIN <> 0 ")
            sql.Append("ORDER BY S.SEQSK_CD")
            Dim ds As New DataSet
            ' All eight values are passed every time, in @P1 to @P8 order, whether or not their
            ' clause was appended. They are trimmed exactly as the tests above trimmed them, so a
            ' new filter needs its placeholder number and its position here kept in step.
            Dim ret = gcnnMain.ExecuteAdapter(sql.ToString, ds, "", gstrKaiCd, Com06_DDto99(j.SimeYmd), Trim(j.SeqskCdFr), Trim(j.SeqskCdTo),
                                              Trim(j.JigyouCd), Trim(j.TanCd), Trim(j.NyukinGrpKbn), Trim(j.TokskBnrCd1))
            ' A negative result from ExecuteAdapter signals failure; in that case gdtFK26_Seqsk
            ' keeps its previous table.
            If ret < 0 Then
                PO_ErrMsg = "請求データの読み込みに失敗しました。"
                Return -255
            End If
            ' This replaces the table object rather than refilling it. Any column a screen added
            ' to the previous table, such as Sumi, must be added again after each call.
            gdtFK26_Seqsk = ds.Tables(0)
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "請求データの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 請求先 PI_SeqskCds の締日 PI_SimeYmd の請求書の内容を PO_ds に読む。
    ''' SeqInfo: 請求先・会社・振込先口座。SeqUriage: その締日に締めた計上済みの売上の明細。
    ''' SeqNyukin: 前回の締日の翌日からこの締日までの入金の明細。SeqskDen: その売上 (DATA_KBN 0)・入金 (DATA_KBN 1) の伝票。
    ''' 0: 正常。負: エラー (PO_ErrMsg)。
    ''' </summary>
    Public Function FK26_GetData_Seiqsyo(ByVal PI_SeqskCds As IEnumerable(Of String), ByVal PI_SimeYmd As String, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        Try
            Dim ds As New DataSet
            ' Computed once for all codes. This form is compared with SIME_YMD, while simeYmd, in
            ' Com06_DayFmt form, bounds the payment dates.
            Dim sime As String = Com06_DDto99(PI_SimeYmd)
            ' With no codes, the loop never runs and ds has no tables. ds.Tables(name) then yields
            ' Nothing, which TrimDecimalScale tolerates, and PO_ds receives an empty DataSet.
            For Each cd As String In PI_SeqskCds
                '前回の締日 (無ければ最初から)
                Dim dsZen As New DataSet
                Dim zenYmd As String = ""
                ' MAX without GROUP BY always returns exactly one row, holding NULL when this code
                ' has no earlier closing. Only closings strictly before this one count.
                If gcnnMain.ExecuteAdapter("SELECT MAX(SIME_YMD) AS ZEN_SIME_YMD FROM LU10_SEIQ WHERE KAISYA_CD = @P1 AND SEQSK_CD = @P2 AND SIME_YMD < @P3",
                                           dsZen, "Zen", gstrKaiCd, cd, sime) < 0 Then Return GetSeiqsyoErr(PO_ErrMsg)
                ' Because MAX always yields one row, this count test passes every time, and zenYmd
                ' is the formatted maximum, NULL included.
                If dsZen.Tables(0).Rows.Count > 0 Then zenYmd = Com06_DayFmt(dsZen.Tables(0).Rows(0)("ZEN_SIME_YMD"))
                Dim simeYmd As String = Com06_DayFmt(sime)

                Dim sql As New System.Text.StringBuilder
                sql.Append("SELECT T.TOKSK_CD AS SEQSK_CD, T.TOKSK_NM1 AS SEQSK_NM1, T.TOKSK_NM2 AS SEQSK_NM2, T.KEISYO_NM AS SEQSK_KEISYO_NM, ")
                sql.Append("T.POST_NO AS SEQSK_POST_NO, T.ADR1 AS SEQSK_ADR1, T.ADR2 AS SEQSK_ADR2, T.GAIKOKU_FL, ")
                sql.Append("K.KAISYA_NM, K.KAISYA_KM, K.POST_NO AS KAISYA_POST_NO, K.ADR1 AS KAISYA_ADR1, K.ADR2 AS KAISYA_ADR2, ")
                sql.Append("K.TELNO AS KAISYA_TELNO, K.FAXNO AS KAISYA_FAXNO, T.KOZA_CD, ISNULL(Z.BANK_CD, '') AS BANK_CD, ")
                sql.Append("ISNULL(Z.KOZA_NM, '') AS KOZA_NM, ISNULL(Z.BANK_KM, '') AS BANK_KM, ISNULL(Z.SITEN_CD, '') AS SITEN_CD, ")
                sql.Append("ISNULL(Z.SITEN_KM, '') AS SITEN_KM, ISNULL(Z.KOZA_SYU, 0) AS KOZA_SYU, ISNULL(Z.KOZA_NO, '') AS KOZA_NO, ")
                sql.Append("ISNULL(Z.KANAMEIGI, '') AS KANAMEIGI ")
                sql.Append("FROM M32_TOKSK AS T INNER JOIN M02_KAISYA AS K ON K.KAISYA_CD = T.KAISYA_CD ")
                sql.Append("LEFT JOIN M24_KOZA AS Z ON Z.KAISYA_CD = T.KAISYA_CD AND Z.KOZA_CD = T.KOZA_CD ")
                sql.Append("WHERE T.KAISYA_CD = @P1 AND T.TOKSK_CD = @P2")
                ' A customer without a matching M24_KOZA row still gets a row, with blank account
                ' fields and KOZA_SYU 0. If the M02_KAISYA row is missing, the inner join returns
                ' no row at all.
                If gcnnMain.ExecuteAdapter(sql.ToString, ds, "SeqInfo", gstrKaiCd, cd) < 0 Then Return GetSeiqsyoErr(PO_ErrMsg)

                ' Empties the builder for the next query. The same ds and table names are passed
                ' for every billing code.
                sql.Length = 0
                ' The constant DATA_KBN 0 marks sales rows, matching the value used for sales
                ' headers in SeqskDen.
                sql.Append("SELECT H.SEQSK_CD, H.DATA_NO, H.DEN_YMD, H.DEN_NO, B.LINE_NO, 0 AS DATA_KBN, B.DENKU_CD, ISNULL(DN.DENKU_RM, '') AS DENKU_RM, ")
                sql.Append("B.HIN_CD, ISNULL(INS.OUTHIN_CD, '') AS OUTHIN_CD, B.HIN_NM1, ISNULL(INS.HIN_NM, '') AS OUTHIN_NM1, B.KIKAKU, ")
                sql.Append("ISNULL(INS.HIN_NM2, '') AS OUTHIN_NM2, B.SUR, B.TANI_NM, B.TANKA, B.KIN, B.ZEIOFF, B.ZEI, B.IKKATUZEI, B.KAZEI_CD, ")
                sql.Append("ISNULL(KZ.KAZEI_RM, '') AS KAZEI_RM, B.ZEIRIT, H.NOUNYU_NM1, B.BIKOU, B.IRI_SUR, B.CASE_SUR, B.JYU_NO, ")
                sql.Append("ISNULL(JB.LINE_NO, 0) AS JYU_LINE_NO ")
                sql.Append("FROM D11_URI_HD AS H INNER JOIN D12_URI_BD AS B ON B.KAISYA_CD = H.KAISYA_CD AND B.DATA_NO = H.DATA_NO ")
                sql.Append("LEFT JOIN C06_DENKU AS DN ON DN.KAISYA_CD = B.KAISYA_CD AND DN.DENKU_CD = B.DENKU_CD ")
                ' Print names are looked up by the slip's own customer, H.TOKSK_CD, not by the
                ' billing code. Each customer billed under one code can therefore have its own
                ' print names.
                sql.Append("LEFT JOIN M09_TOKSK_HIN_INSATU AS INS ON INS.KAISYA_CD = H.KAISYA_CD AND INS.TOKSK_CD = H.TOKSK_CD AND INS.HIN_CD = B.HIN_CD ")
                sql.Append("LEFT JOIN M01_KAZEI_HD AS KZ ON KZ.KAISYA_CD = B.KAISYA_CD AND KZ.KAZEI = B.KAZEI_CD ")
                ' LEFT JOIN: a sales line with no order line reports JYU_LINE_NO 0.
                sql.Append("LEFT JOIN D07_JYU_BD AS JB ON JB.KAISYA_CD = B.KAISYA_CD AND JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ ")
                ' Only posted sales (KEIJO_FL 1, passed as genmKeijoFl.Keijo) closed on exactly
                ' this date are included. Unposted slips with a matching SIME_YMD are left out.
                sql.Append("WHERE H.KAISYA_CD = @P1 AND H.SEQSK_CD = @P2 AND H.SIME_YMD = @P3 AND H.KEIJO_FL = @P4 ")
                sql.Append("ORDER BY H.DEN_YMD, H.DEN_NO, B.LINE_NO")
                If gcnnMain.ExecuteAdapter(sql.ToString, ds, "SeqUriage", gstrKaiCd, cd, sime, CInt(genmKeijoFl.Keijo)) < 0 Then Return GetSeiqsyoErr(PO_ErrMsg)

                sql.Length = 0
                sql.Append("SELECT NH.SEQSK_CD, NH.DATA_NO, NB.LINE_NO, NH.DEN_YMD, 1 AS DATA_KBN, NH.DEN_NO, ISNULL(DN.DENKU_RM, '') AS DENKU_RM, ")
                sql.Append("ISNULL(KZ.KOZA_NM, '') AS KOZA_NM, NB.KIN, NB.BIKOU ")
                sql.Append("FROM D71_NYUKN_HD AS NH INNER JOIN D72_NYUKN_BD AS NB ON NB.KAISYA_CD = NH.KAISYA_CD AND NB.DATA_NO = NH.DATA_NO ")
                sql.Append("LEFT JOIN C06_DENKU AS DN ON DN.KAISYA_CD = NB.KAISYA_CD AND DN.DENKU_CD = NB.DENKU_CD ")
                sql.Append("LEFT JOIN M24_KOZA AS KZ ON KZ.KAISYA_CD = NB.KAISYA_CD AND KZ.KOZA_CD = NB.KOZA_CD ")
                ' The window is open at the previous closing and closed at this one. If the
                ' previous closing is the 20th and this one the 20th of the next month, payments
                ' dated the 21st through the 20th count, so no payment falls into two invoices.
                sql.Append("WHERE NH.KAISYA_CD = @P1 AND NH.SEQSK_CD = @P2 AND NH.DEN_YMD > @P3 AND NH.DEN_YMD <= @P4 ")
                sql.Append("ORDER BY NH.DEN_YMD, NH.DEN_NO, NB.LINE_NO")
                If gcnnMain.ExecuteAdapter(sql.ToString, ds, "SeqNyukin", gstrKaiCd, cd, zenYmd, simeYmd) < 0 Then Return GetSeiqsyoErr(PO_ErrMsg)

                ' Uses the same filter as SeqUriage but reads no body rows, giving one row per
                ' sales slip header.
                If gcnnMain.ExecuteAdapter("SELECT SEQSK_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, DEN_YMD, DEN_NO, DATA_NO, 0 AS DATA_KBN FROM D11_URI_HD " &
                                           "WHERE KAISYA_CD = @P1 AND SEQSK_CD = @P2 AND SIME_YMD = @P3 AND KEIJO_FL = @P4",
                                           ds, "SeqskDen", gstrKaiCd, cd, sime, CInt(genmKeijoFl.Keijo)) < 0 Then Return GetSeiqsyoErr(PO_ErrMsg)
                ' Payment headers go under the same SeqskDen name, using the same window as
                ' SeqNyukin. DATA_KBN 1 separates them from sales headers, and ISNULL gives blank
                ' names when the customer is missing.
                If gcnnMain.ExecuteAdapter("SELECT NH.SEQSK_CD, NH.TOKSK_CD, ISNULL(T.TOKSK_NM1, '') AS TOKSK_NM1, ISNULL(T.TOKSK_NM2, '') AS TOKSK_NM2, " &
                                           "NH.DEN_YMD, NH.DEN_NO, NH.DATA_NO, 1 AS DATA_KBN FROM D71_NYUKN_HD AS NH " &
                                           "LEFT JOIN M32_TOKSK AS T ON T.KAISYA_CD = NH.KAISYA_CD AND T.TOKSK_CD = NH.TOKSK_CD " &
                                           "WHERE NH.KAISYA_CD = @P1 AND NH.SEQSK_CD = @P2 AND NH.DEN_YMD > @P3 AND NH.DEN_YMD <= @P4",
                                           ds, "SeqskDen", gstrKaiCd, cd, zenYmd, simeYmd) < 0 Then Return GetSeiqsyoErr(PO_ErrMsg)
            Next
            ' Only the two detail tables are trimmed; SeqInfo and SeqskDen keep their values as
            ' read.
            For Each nm As String In New String() {"SeqUriage", "SeqNyukin"}
                TrimDecimalScale(ds.Tables(nm))
            Next
            ' PO_ds is assigned only here, so on any early return or exception the caller's PO_ds
            ' is untouched.
            PO_ds = ds
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "請求書データの読み込みに失敗しました。" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ' 数量・金額は列の小数桁でなく値の桁で持つ (11000.0000 → 11000、12.5000 → 12.5): 印字はその桁で書く
    Private Sub TrimDecimalScale(ByVal PI_dt As DataTable)
        ' Handles a table that was never created, as happens when no billing code was passed.
        If PI_dt Is Nothing Then Return
        For Each c As DataColumn In PI_dt.Columns
            If c.DataType IsNot GetType(Decimal) Then Continue For
            For Each r As DataRow In PI_dt.Rows
                ' Decimal division yields the smallest scale that represents the quotient.
                ' Dividing by one written with 28 decimal places keeps the number but drops its
                ' trailing zeros. DBNull cells are left alone.
                If Not IsDBNull(r(c)) Then r(c) = CDec(r(c)) / 1.0000000000000000000000000000D
            Next
        Next
        ' The rewrites leave rows marked Modified; AcceptChanges returns them to Unchanged.
        PI_dt.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Shared failure path for the queries in FK26_GetData_Seiqsyo. It returns the same message and
    ''' -255 as the Catch block, without exception text, because ExecuteAdapter reported a code
    ''' rather than throwing.
    ''' </summary>
    Private Function GetSeiqsyoErr(ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = "請求書データの読み込みに失敗しました。"
        Return -255
    End Function

End Module
