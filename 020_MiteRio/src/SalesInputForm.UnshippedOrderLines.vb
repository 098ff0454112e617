' Loads a single unshipped order line, chosen by order data number and line sequence, into a
' typMeiJLineNoInput record for the sales screen. One SQL statement joins the order header and
' body to their code-name lookups and the product master. It also joins four grouped subqueries
' that total shipments, count linked order and purchase lines, and find the earliest linked order
' header. All parts share one WHERE fragment, so every aggregate covers exactly the line being
' read. The first result row is copied field by field into the record. The return value is 0 on
' success, 15 when the connection reports Inv, and -255 for any other failure, with PO_ErrMsg
' holding the text.
Option Explicit On

Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


Partial Public Class SalesInputForm
    Inherits FRM_COM01_001

#Region "受注データボディ 未出荷データ 読込"
    ''' <summary>
    ''' 受注データボディ 未出荷データ 読込
    ''' </summary>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PI_JMeiSeq">受注明細SEQ</param>
    ''' <param name="PO_Struct">取得データ</param>
    ''' <param name="PO_ErrMsg">メッセージ</param>
    ''' <returns>処理状態(0=正常、0以外=異常)</returns>
    ''' <remarks></remarks>
    Private Function Read_D07_JYU_BD_Misyukka(
                    ByVal PI_JDataNo As Integer,
                    ByVal PI_JMeiSeq As Integer,
                    ByRef PO_Struct As typMeiJLineNoInput,
                    ByRef PO_ErrMsg As String
                 ) As Integer

        ' The return value stays -255 unless the copy finishes (0) or the query reports Inv (15),
        ' so every other exit path reports failure.
        Dim iRtn As Integer = -255
        Dim cERRNO As Com01Def.Com01Err
        Dim sbSQL As New StringBuilder()
        Dim sbWhere As String
        Dim ds As DataSet = Nothing

        Try
            ' Both outputs are reset first, so a caller never sees values left over from an
            ' earlier call, even when the read fails.
            PO_Struct.Initialize()
            PO_ErrMsg = ""

            ' The first pass of the builder produces only the shared filter. That filter is saved
            ' in sbWhere, and the builder is cleared again to build the full statement, which
            ' reuses the filter in the outer query and in each subquery.
            sbSQL.Length = 0
            ' The two keys are integers concatenated directly, and the trailing AND on each line
            ' chains the conditions into one expression.
            sbSQL.AppendLine(" D06.JDATA_NO = " & PI_JDataNo & " AND ")
            sbSQL.AppendLine(" D07.JMEI_SEQ = " & PI_JMeiSeq & " AND ")
            ' Only lines whose DENKU_CD is one of these nine listed codes qualify.
            sbSQL.AppendLine(" D07.DENKU_CD IN ('410', '420', '430', '412', '422', '432', '413', '423', '433') AND ")
            ' Lines whose SYUKKA_FL equals genmSyukkaFl.All are excluded, so only lines with some
            ' quantity still unshipped match.
            sbSQL.AppendLine(" D07.SYUKKA_FL <> " & FKDef.genmSyukkaFl.All & " AND ")

            '画面上部の会社コードで検索
            sbSQL.AppendLine(" D06.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            sbWhere = sbSQL.ToString
            sbSQL.Length = 0

            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" D06.JDATA_NO AS Hd_JDATA_NO, ")
            sbSQL.AppendLine(" D06.JYU_NO AS Hd_JYU_NO, ")
            sbSQL.AppendLine(" D06.CNTER AS Hd_CNTER, ")
            sbSQL.AppendLine(" D07.JMEI_SEQ, ")
            sbSQL.AppendLine(" D07.LINE_NO, ")
            sbSQL.AppendLine(" D07.DENKU_CD, ")
            sbSQL.AppendLine(" D07.SYUKKA_FL, ")
            sbSQL.AppendLine(" D07.SOUKO_CD, ")
            sbSQL.AppendLine(" D07.HIN_CD, ")
            sbSQL.AppendLine(" D07.HIN_NM1, ")
            sbSQL.AppendLine(" D07.KIKAKU, ")
            sbSQL.AppendLine(" D07.HIN_SYU_CD, ")
            sbSQL.AppendLine(" D07.KAZEI_CD, ")
            sbSQL.AppendLine(" D07.ZEIRIT, ")
            sbSQL.AppendLine(" D07.TANKA_FL, ")
            sbSQL.AppendLine(" D07.IRI_SUR, ")
            sbSQL.AppendLine(" D07.CASE_SUR, ")
            sbSQL.AppendLine(" D07.TANI_JUR, ")
            sbSQL.AppendLine(" D07.SUR, ")
            sbSQL.AppendLine(" D07.TANI_NM, ")
            sbSQL.AppendLine(" D07.JUR, ")
            sbSQL.AppendLine(" D07.TANKA, ")
            sbSQL.AppendLine(" D07.KIN, ")
            sbSQL.AppendLine(" D07.ZEIOFF, ")
            sbSQL.AppendLine(" D07.ZEI, ")
            sbSQL.AppendLine(" D07.IKKATUZEI, ")
            sbSQL.AppendLine(" D07.GENTANKA, ")
            sbSQL.AppendLine(" D07.GENKA, ")
            sbSQL.AppendLine(" D07.GEN_ZEIOFF, ")
            sbSQL.AppendLine(" D07.GEN_ZEI, ")
            sbSQL.AppendLine(" D07.NOUKI_YMD, ")
            sbSQL.AppendLine(" D07.GAI_TANKA, ")
            sbSQL.AppendLine(" D07.GAI_KIN, ")
            sbSQL.AppendLine(" D07.BIKOU, ")
            sbSQL.AppendLine(" D07.CHECK_MK, ")
            ' Every looked-up column is wrapped in ISNULL with an empty string or 0. A line with
            ' no match in a LEFT JOIN still yields values that the CStr, CInt and CDec conversions
            ' below accept.
            sbSQL.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            sbSQL.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            sbSQL.AppendLine(" ISNULL(M50.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
            sbSQL.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            sbSQL.AppendLine(" ISNULL(M62.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
            sbSQL.AppendLine(" ISNULL(M01.KAZEI_RM, '') AS KAZEI_RM, ")
            ' These totals come from D08_G. They read 0 when the line has no shipment rows,
            ' because the subquery then has no group for it.
            sbSQL.AppendLine(" ISNULL(D08_G.SyukkaCnt, 0) AS SyukkaCnt, ")
            sbSQL.AppendLine(" ISNULL(D08_G.SyukkaSur, 0) AS SyukkaSur, ")
            sbSQL.AppendLine(" ISNULL(D08_G.SyukkaJur, 0) AS SyukkaJur, ")
            sbSQL.AppendLine(" ISNULL(D08_G.SyukkaKin, 0) AS SyukkaKin, ") '### MOD(S) 2017.12.11 BMS障害対応No.308
            ' RelayHtuMeiCnt and RelaySirMeiCnt count the order lines and purchase lines linked to
            ' this line; each is 0 when none exist.
            sbSQL.AppendLine(" ISNULL(D22_G.RelayHtuMeiCnt, 0) AS RelayHtuMeiCnt, ")
            sbSQL.AppendLine(" ISNULL(D32_G.RelaySirMeiCnt, 0) AS RelaySirMeiCnt, ")
            ' The supplier comes from the order header with the lowest HDATA_NO among the linked
            ' order lines, as chosen by D22_Min.
            sbSQL.AppendLine(" ISNULL(D21.SIRSK_CD, '') AS Htu_SIRSK_CD, ")
            sbSQL.AppendLine(" ISNULL(M42_Htu.SIRSK_RM, '') AS Htu_SIRSK_RM, ")
            sbSQL.AppendLine(" ISNULL(M52.TUKA_CD, '') AS Hin_TUKA_CD, ")
            sbSQL.AppendLine(" ISNULL(M52.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            sbSQL.AppendLine(" ISNULL(M52.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")
            sbSQL.AppendLine(" ISNULL(M52.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            sbSQL.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI, 0) AS Hin_HGEN_TNK_NUKI, ")
            '### ADD(S) 2019.06.02 データ追加
            sbSQL.AppendLine(" ISNULL(M52.LEAD_TIME, 0) AS Hin_LEAD_TIME, ")
            '### ADD(E) 2019.06.02 データ追加
            sbSQL.AppendLine(" ISNULL(M52.TANI_JUR, 0) AS Hin_TANI_JUR, ")
            sbSQL.AppendLine(" ISNULL(M52.HIRI_SUR, 0) AS Hin_HIRI_SUR, ")
            ' The literal 0 is concatenated into the text, giving the same default as writing 0
            ' inline.
            sbSQL.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
            sbSQL.AppendLine(" ISNULL(M52.GENKA_HOU, " & 0 & ") AS Hin_GENKA_HOU, ")
            sbSQL.AppendLine(" ISNULL(M52.YOTEI_SUR_YOUHI, " & 0 & ") AS Hin_YOTEI_SUR_YOUHI, ")
            sbSQL.AppendLine(" ISNULL(M52.YOTEI_SUR, 0) AS Hin_YOTEI_SUR ")
            sbSQL.AppendLine("FROM ")
            ' Header and body are joined on both company and data number, so the body rows belong
            ' to the same company as the header.
            sbSQL.AppendLine(" D06_JYU_HD AS D06 ")
            sbSQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            sbSQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            sbSQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            sbSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = C06.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.DENKU_CD = C06.DENKU_CD) ")
            sbSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = M50.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.SOUKO_CD = M50.SOUKO_CD) ")
            sbSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = M62.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.HIN_SYU_CD = M62.HIN_SYU_CD) ")
            sbSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS M01 ON ")
            sbSQL.AppendLine("  (D07.KAZEI_CD = M01.KAZEI) ")
            sbSQL.AppendLine(" LEFT JOIN ")
            sbSQL.AppendLine("  (")
            sbSQL.AppendLine()
            ' Shipments are grouped per company, data number and line sequence, giving one row per
            ' order line with a count and sums of URI_SUR, URI_JUR and URI_KIN.
            sbSQL.AppendLine("--- 受注出荷履歴_集計 ")
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, ")
            sbSQL.AppendLine(" COUNT(D08.SYUKKA_NO) AS SyukkaCnt, ")
            sbSQL.AppendLine(" SUM(D08.URI_SUR) AS SyukkaSur, ")
            sbSQL.AppendLine(" SUM(D08.URI_JUR) AS SyukkaJur, ")
            sbSQL.AppendLine(" SUM(D08.URI_KIN) AS SyukkaKin ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D06_JYU_HD AS D06 ")
            sbSQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            sbSQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            sbSQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            sbSQL.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS D08 ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = D08.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.JDATA_NO = D08.JDATA_NO AND ")
            sbSQL.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ) ")
            sbSQL.AppendLine("WHERE ")
            ' The same filter as the outer query keeps this subquery to the requested line only.
            sbSQL.AppendLine(sbWhere)
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ ")
            sbSQL.AppendLine()
            ' The join back uses all three grouping keys, so each outer row matches at most one
            ' aggregate row.
            sbSQL.AppendLine("  ) AS D08_G ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = D08_G.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.JDATA_NO = D08_G.JDATA_NO AND ")
            sbSQL.AppendLine("   D07.JMEI_SEQ = D08_G.JMEI_SEQ) ")
            sbSQL.AppendLine(" LEFT JOIN ")
            sbSQL.AppendLine("  (")
            sbSQL.AppendLine()
            ' This counts linked order body rows, keyed the same way as the shipment totals.
            sbSQL.AppendLine("--- 発注ボディ_集計 ")
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, ")
            sbSQL.AppendLine(" COUNT(HB.HMEI_SEQ) AS RelayHtuMeiCnt ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D06_JYU_HD AS D06 ")
            sbSQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            sbSQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            sbSQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            sbSQL.AppendLine(" INNER JOIN D22_HTU_BD AS HB ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = HB.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.JDATA_NO = HB.JDATA_NO AND ")
            sbSQL.AppendLine("   D07.JMEI_SEQ = HB.JMEI_SEQ) ")
            ' Because the order header is LEFT JOINed but then tested in WHERE, order lines with
            ' no matching header, or with HTU_STATE equal to 0, drop out of the count. In a
            ' comparison with NULL the condition is not true.
            sbSQL.AppendLine(" LEFT JOIN D21_HTU_HD AS HH ON ")
            sbSQL.AppendLine("  HH.HDATA_NO = HB.HDATA_NO AND ")
            sbSQL.AppendLine("  HH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(sbWhere)
            sbSQL.AppendLine("  AND HH.HTU_STATE <> " & 0 & " ")
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ ")
            sbSQL.AppendLine()
            sbSQL.AppendLine("  ) AS D22_G ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = D22_G.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.JDATA_NO = D22_G.JDATA_NO AND ")
            sbSQL.AppendLine("   D07.JMEI_SEQ = D22_G.JMEI_SEQ) ")
            sbSQL.AppendLine(" LEFT JOIN ")
            sbSQL.AppendLine("  (")
            sbSQL.AppendLine()
            ' This counts purchase body rows linked to the line. Unlike the order count, it
            ' applies no header state filter.
            sbSQL.AppendLine("--- 仕入ボディ_集計 ")
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, ")
            sbSQL.AppendLine(" COUNT(SB.MEI_SEQ) AS RelaySirMeiCnt ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D06_JYU_HD AS D06 ")
            sbSQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            sbSQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            sbSQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            sbSQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = SB.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.JDATA_NO = SB.JDATA_NO AND ")
            sbSQL.AppendLine("   D07.JMEI_SEQ = SB.JMEI_SEQ) ")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(sbWhere)
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ ")
            sbSQL.AppendLine()
            sbSQL.AppendLine("  ) AS D32_G ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = D32_G.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.JDATA_NO = D32_G.JDATA_NO AND ")
            sbSQL.AppendLine("   D07.JMEI_SEQ = D32_G.JMEI_SEQ) ")
            sbSQL.AppendLine(" LEFT JOIN ")
            sbSQL.AppendLine("  (")
            sbSQL.AppendLine()
            ' This takes the lowest HDATA_NO among linked order bodies, with the same header state
            ' filter as the order count. That number selects the single order header used for the
            ' supplier columns. For example, linked order data numbers 12 and 9 pick header 9.
            sbSQL.AppendLine("--- 発注ボディ_最小発注データNo ")
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, ")
            sbSQL.AppendLine(" MIN(HB.HDATA_NO) AS HDATA_NO_Min ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D06_JYU_HD AS D06 ")
            sbSQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            sbSQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            sbSQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            sbSQL.AppendLine(" INNER JOIN D22_HTU_BD AS HB ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = HB.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.JDATA_NO = HB.JDATA_NO AND ")
            sbSQL.AppendLine("   D07.JMEI_SEQ = HB.JMEI_SEQ) ")
            sbSQL.AppendLine(" LEFT JOIN D21_HTU_HD AS HH ON ")
            sbSQL.AppendLine("  HH.HDATA_NO = HB.HDATA_NO AND ")
            sbSQL.AppendLine("  HH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(sbWhere)
            sbSQL.AppendLine("  AND HH.HTU_STATE <> " & 0 & " ")
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ ")
            sbSQL.AppendLine()
            sbSQL.AppendLine("  ) AS D22_Min ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = D22_Min.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.JDATA_NO = D22_Min.JDATA_NO AND ")
            sbSQL.AppendLine("   D07.JMEI_SEQ = D22_Min.JMEI_SEQ) ")
            ' D21 and then the supplier master M42 are LEFT JOINed in a chain. With no qualifying
            ' order line, HDATA_NO_Min is NULL and both supplier columns fall back to an empty
            ' string.
            sbSQL.AppendLine(" LEFT JOIN D21_HTU_HD AS D21 ON ")
            sbSQL.AppendLine("  (D22_Min.KAISYA_CD = D21.KAISYA_CD AND ")
            sbSQL.AppendLine("   D22_Min.HDATA_NO_Min = D21.HDATA_NO) ")
            sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42_Htu ON ")
            sbSQL.AppendLine("  (D21.KAISYA_CD = M42_Htu.KAISYA_CD AND ")
            sbSQL.AppendLine("   D21.SIRSK_CD = M42_Htu.SIRSK_CD) ")
            ' The product master supplies the Hin_ columns by company and product code; ISNULL
            ' gives 0 or an empty string when the product is missing.
            sbSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            sbSQL.AppendLine("  (D07.KAISYA_CD = M52.KAISYA_CD AND ")
            sbSQL.AppendLine("   D07.HIN_CD = M52.HIN_CD) ")
            sbSQL.AppendLine("WHERE ")
            ' The outer WHERE repeats the filter, so at most the one requested order line is
            ' returned.
            sbSQL.AppendLine(sbWhere)

            ds = New DataSet
            ' The statement runs on the shared connection gcnnMain, which fills ds. A nonzero
            ' result means the query did not succeed.
            cERRNO = gcnnMain.ExecuteAdapter(sbSQL.ToString(), ds, "")
            If cERRNO <> 0 Then
                ' On Inv the method returns 15 without setting a message. Any other error keeps
                ' -255 and sets the failure text below.
                If cERRNO = Com01Def.Com01Err.Inv Then
                    iRtn = 15
                Else
                    PO_ErrMsg = "受注データボディの読み込みに失敗しました。"
                End If
                ' Exit Try skips the row copy and goes through Finally to the Return.
                Exit Try
            End If

            ' Only the first row is read. With no matching row, Rows(0) throws, the Catch sets
            ' PO_ErrMsg, and the return stays -255.
            With ds.Tables(0).Rows(0)

                PO_Struct.Hd_JDATA_NO = CInt(.Item("Hd_JDATA_NO"))
                ' Code columns are trimmed, but free-text columns such as HIN_NM1, KIKAKU and
                ' BIKOU are copied untrimmed.
                PO_Struct.Hd_JYU_NO = CStr(.Item("Hd_JYU_NO")).Trim
                PO_Struct.Hd_CNTER = CInt(.Item("Hd_CNTER"))

                PO_Struct.JMEI_SEQ = CInt(.Item("JMEI_SEQ"))
                PO_Struct.LINE_NO = CInt(.Item("LINE_NO"))
                PO_Struct.DENKU_CD = CStr(.Item("DENKU_CD")).Trim
                ' SYUKKA_FL, TANKA_FL, HIN_SYU_BNR and the Hin_ flag columns are assigned as
                ' Object without explicit conversion. They take the field's type through implicit
                ' conversion when the line runs.
                PO_Struct.SYUKKA_FL = .Item("SYUKKA_FL")
                PO_Struct.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim
                PO_Struct.HIN_CD = CStr(.Item("HIN_CD")).Trim
                PO_Struct.HIN_NM1 = CStr(.Item("HIN_NM1"))
                PO_Struct.KIKAKU = CStr(.Item("KIKAKU"))
                PO_Struct.HIN_SYU_CD = CStr(.Item("HIN_SYU_CD")).Trim
                PO_Struct.KAZEI_CD = CStr(.Item("KAZEI_CD")).Trim
                PO_Struct.ZEIRIT = CInt(.Item("ZEIRIT"))
                PO_Struct.TANKA_FL = .Item("TANKA_FL") '### 2018.08.03 追加
                PO_Struct.IRI_SUR = CDec(.Item("IRI_SUR"))
                PO_Struct.CASE_SUR = CDec(.Item("CASE_SUR"))
                PO_Struct.TANI_JUR = CDec(.Item("TANI_JUR"))
                PO_Struct.SUR = CDec(.Item("SUR"))
                PO_Struct.TANI_NM = CStr(.Item("TANI_NM")).Trim
                PO_Struct.JUR = CDec(.Item("JUR"))
                PO_Struct.TANKA = CDec(.Item("TANKA"))
                PO_Struct.KIN = CDec(.Item("KIN"))
                PO_Struct.ZEIOFF = CDec(.Item("ZEIOFF"))
                PO_Struct.ZEI = CDec(.Item("ZEI"))
                PO_Struct.IKKATUZEI = CDec(.Item("IKKATUZEI"))
                PO_Struct.GENTANKA = CDec(.Item("GENTANKA"))
                PO_Struct.GENKA = CDec(.Item("GENKA"))
                PO_Struct.GEN_ZEIOFF = CDec(.Item("GEN_ZEIOFF"))
                PO_Struct.GEN_ZEI = CDec(.Item("GEN_ZEI"))
                PO_Struct.NOUKI_YMD = CStr(.Item("NOUKI_YMD")).Trim
                PO_Struct.GAI_TANKA = CDec(.Item("GAI_TANKA"))
                PO_Struct.GAI_KIN = CDec(.Item("GAI_KIN"))
                PO_Struct.BIKOU = CStr(.Item("BIKOU"))
                PO_Struct.CHECK_MK = CInt(.Item("CHECK_MK"))
                PO_Struct.DENKU_RM = CStr(.Item("DENKU_RM")).Trim
                PO_Struct.SOUKO_RM = CStr(.Item("SOUKO_RM")).Trim
                '### 2017.07.06 担当者マスタ設定無し対応 START
                PO_Struct.Sou_JIGYOU_CD = CStr(.Item("Sou_JIGYOU_CD")).Trim
                '### 2017.07.06 担当者マスタ設定無し対応 END
                PO_Struct.HIN_SYU_RM = CStr(.Item("HIN_SYU_RM")).Trim
                PO_Struct.HIN_SYU_BNR = .Item("HIN_SYU_BNR")
                PO_Struct.KAZEI_RM = CStr(.Item("KAZEI_RM")).Trim
                '### 受注出荷キー追加(S) 2017.11.16 BMS障害対応No.308
                PO_Struct.SyukkaCnt = CInt(.Item("SyukkaCnt"))
                PO_Struct.SyukkaSur = CDec(.Item("SyukkaSur"))
                PO_Struct.SyukkaJur = CDec(.Item("SyukkaJur"))
                PO_Struct.SyukkaKin = CDec(.Item("SyukkaKin"))
                '### 受注出荷キー追加(E) 2017.11.16 BMS障害対応No.308
                PO_Struct.RelayHtuMeiCnt = CInt(.Item("RelayHtuMeiCnt"))
                PO_Struct.RelaySirMeiCnt = CInt(.Item("RelaySirMeiCnt"))
                '### 発注DB再構築(S) 2019.06.13 撤去呼出でRWのIN制御を入れる為追加
                PO_Struct.SIRSK_CD = CStr(.Item("Htu_SIRSK_CD")).Trim
                PO_Struct.SIRSK_RM = CStr(.Item("Htu_SIRSK_RM")).Trim
                '### 発注DB再構築(E) 2019.06.13 撤去呼出でRWのIN制御を入れる為追加
                '### 通常品処理追加(S) 2018.08.20 追加
                PO_Struct.Hin_TUKA_CD = CStr(.Item("Hin_TUKA_CD")).Trim
                PO_Struct.Hin_JIGYOU_CD = CStr(.Item("Hin_JIGYOU_CD")).Trim
                PO_Struct.Hin_KAZEI_URICD = CStr(.Item("Hin_KAZEI_URICD")).Trim
                PO_Struct.Hin_KAZEI_SIRCD = CStr(.Item("Hin_KAZEI_SIRCD")).Trim
                PO_Struct.Hin_HGEN_TNK_NUKI = CDec(.Item("Hin_HGEN_TNK_NUKI"))
                '### 通常品処理追加(E) 2018.08.20 追加
                '### ADD(S) 2019.06.02 データ追加
                PO_Struct.Hin_LEAD_TIME = CInt(.Item("Hin_LEAD_TIME"))
                '### ADD(E) 2019.06.02 データ追加

                PO_Struct.Hin_TANI_JUR = CDec(.Item("Hin_TANI_JUR"))  '### 追加 2019.4.26
                PO_Struct.Hin_HIRI_SUR = CDec(.Item("Hin_HIRI_SUR"))
                PO_Struct.Hin_ZAIKO_YOUHI = .Item("Hin_ZAIKO_YOUHI")
                PO_Struct.Hin_GENKA_HOU = .Item("Hin_GENKA_HOU")
                PO_Struct.Hin_YOTEI_SUR_YOUHI = .Item("Hin_YOTEI_SUR_YOUHI")
                PO_Struct.Hin_YOTEI_SUR = CDec(.Item("Hin_YOTEI_SUR"))

                ' iRtn becomes 0 only here, after every field has converted. A failure in any
                ' conversion above goes to the Catch with iRtn still -255.
                iRtn = 0

            End With

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message gains the declaring type and
            ' method name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString() + vbCrLf + st.GetMethod().Name
        Finally
            ' Errors from Dispose are swallowed inside Finally, so cleanup cannot replace the
            ' result already decided.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        ' A value of 0 means PO_Struct is fully filled. On any other value the record keeps the
        ' defaults set by Initialize, plus any fields copied before an exception.
        Return iRtn

    End Function
#End Region


End Class
