' Both functions build one SQL query over the WLZ21_SONEKI_2 work table and total it per product
' category, limited to the current terminal (FK01.gstrTanmatu) and company (FK01.CompanyCode).
' They fill the caller's DataSet through FK01.gcnnMain.ExecuteAdapter and put any message in
' PO_ErrMsg. GetData_Bnr joins the product master so it can apply the five product-class filters
' and the display-mode flag, and it returns a single set of totals. GetData_Bnr_2 reads neither of
' those filters; it returns side-by-side totals for ZAICHOKU_FL '1' (Z_ columns) and '2' (C_
' columns) plus their combination. Both read the module-level m_Joken for zero exclusion, the
' margin threshold and the sort order, so m_Joken must be filled before either is called.
Option Strict Off
Option Explicit On

Imports System.Text
Imports StwFunc
Imports StCom

Partial Module ProductProfitSql

    ''' <summary>
    ''' データを取得する
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常　その以外=エラー</returns>
    Public Function GetData_Bnr(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        '***** ローカル変数宣言 *****************************************
        Dim strSQL As New System.Text.StringBuilder()
        ' intRtn starts at -255 and is set to 0 only after a fetch that returns rows, so a failed
        ' read, an empty result and an exception all return -255.
        Dim intRtn As Integer
        Dim exCode As Com01Def.Com01Err
        intRtn = -255

        Try
            ' Clearing the message first means a successful call hands back an empty string, even
            ' if the caller passed in text from an earlier call.
            PO_ErrMsg = ""
            strSQL.AppendLine(" SELECT")
            strSQL.AppendLine(" WLZ21.KAISYA_CD AS KAISYA_CD,")
            strSQL.AppendLine(" WLZ21.KAISYA_RYK AS KAISYA_RYK,")
            strSQL.AppendLine(" WLZ21.HIN_BNR_CD AS CD,")
            strSQL.AppendLine(" WLZ21.HIN_BNR_NM  AS NM,")
            ' Every quantity (SUR) and amount (KIN) column is summed over all work rows of the
            ' category, so these columns hold category totals.
            strSQL.AppendLine(" SUM(WLZ21.ZEN_ZAN_SUR) AS ZEN_ZAN_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.ZEN_ZAN_KIN) AS ZEN_ZAN_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.SIR_SUR) AS SIR_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.SIR_KIN) AS SIR_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.URI_SUR) AS URI_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.URI_KIN) AS URI_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.NYUSYU_SUR) AS NYUSYU_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.NYUSYU_KIN) AS NYUSYU_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.PRD_SUR) AS PRD_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.PRD_KIN) AS PRD_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.KON_ZAN_SUR) AS KON_ZAN_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.KON_ZAN_KIN) AS KON_ZAN_KIN,")
            ' GENKA is opening amount plus purchases minus closing amount; e.g. 1000 + 500 - 300 =
            ' 1200.
            strSQL.AppendLine(" SUM(WLZ21.ZEN_ZAN_KIN) + SUM(WLZ21.SIR_KIN) - SUM(WLZ21.KON_ZAN_KIN) AS GENKA,")
            ' SONEKI is sales minus that same cost expression; with sales of 1500 and the cost
            ' above it is 1500 - 1200 = 300.
            strSQL.AppendLine(" SUM(WLZ21.URI_KIN)-(SUM(WLZ21.ZEN_ZAN_KIN) + SUM(WLZ21.SIR_KIN) - SUM(WLZ21.KON_ZAN_KIN)) AS SONEKI,")
            ' RITU divides SONEKI by sales, rounds to three decimals and multiplies by 100; e.g.
            ' 300 / 1500 = 0.200, which gives 20.0. NULLIF turns zero sales into a NULL division,
            ' and ISNULL then makes the result 0, so a category with no sales shows 0 rather than
            ' raising a divide-by-zero error.
            strSQL.AppendLine(" ROUND(ISNULL((SUM(WLZ21.URI_KIN)-(SUM(WLZ21.ZEN_ZAN_KIN) + SUM(WLZ21.SIR_KIN) - SUM(WLZ21.KON_ZAN_KIN)))/NULLIF(SUM(WLZ21.URI_KIN),0),0),3)*100 AS RITU")
            ' The inner join to M52_HIN on product and company lets the class filters test M52
            ' columns; work rows with no matching master row are dropped from every total.
            strSQL.AppendLine(" FROM WLZ21_SONEKI_2 AS WLZ21")
            strSQL.AppendLine(" INNER JOIN M52_HIN AS M52 ON")
            strSQL.AppendLine(" M52.HIN_CD = WLZ21.HIN_CD AND")
            strSQL.AppendLine(" M52.KAISYA_CD = WLZ21.KAISYA_CD")
            ' Each optional condition below ends in AND, and the terminal and company conditions
            ' always close the chain, so the WHERE clause is always complete.
            strSQL.AppendLine(" WHERE")

            ' Here the zero test runs on individual work rows before grouping. A row with every
            ' column at zero is skipped, while a category keeps its line if any one of its rows is
            ' nonzero.
            If m_Joken.JogaiZero = True Then
                strSQL.AppendLine(" NOT(")
                strSQL.AppendLine(" WLZ21.ZEN_ZAN_SUR = 0 AND")
                strSQL.AppendLine(" WLZ21.ZEN_ZAN_KIN = 0 AND")
                strSQL.AppendLine(" WLZ21.SIR_SUR = 0 AND")
                strSQL.AppendLine(" WLZ21.SIR_KIN = 0 AND")
                strSQL.AppendLine(" WLZ21.NYUSYU_SUR = 0 AND")
                strSQL.AppendLine(" WLZ21.NYUSYU_KIN = 0 AND")
                strSQL.AppendLine(" WLZ21.PRD_SUR = 0 AND")
                strSQL.AppendLine(" WLZ21.PRD_KIN = 0 AND")
                strSQL.AppendLine(" WLZ21.URI_SUR = 0 AND")
                strSQL.AppendLine(" WLZ21.URI_KIN = 0 AND ")
                strSQL.AppendLine(" WLZ21.KON_ZAN_SUR = 0 AND")
                strSQL.AppendLine(" WLZ21.KON_ZAN_KIN = 0 ")
                strSQL.AppendLine(" ) AND")
            End If
            ' Each non-empty class value adds an equality test on the matching HIN_KBN column.
            ' Single quotes are doubled so that a value containing a quote stays inside the SQL
            ' literal.
            If m_Joken.ProductClass1 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN1 = '" + Replace(m_Joken.ProductClass1, "'", "''") + "' AND")
            End If
            If m_Joken.ProductClass2 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN2 = '" + Replace(m_Joken.ProductClass2, "'", "''") + "' AND")
            End If
            If m_Joken.ProductClass3 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN3 = '" + Replace(m_Joken.ProductClass3, "'", "''") + "' AND")
            End If
            If m_Joken.ProductClass4 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN4 = '" + Replace(m_Joken.ProductClass4, "'", "''") + "' AND")
            End If
            If m_Joken.ProductClass5 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN5 = '" + Replace(m_Joken.ProductClass5, "'", "''") + "' AND")
            End If
            ' Only StockOnly and Choku add a ZAICHOKU_FL test, using the enum's numeric value as a
            ' string; any other display mode applies no flag test, so rows with both flags are
            ' totalled together.
            Select Case m_Joken.DisplayMode
                Case DisplayMode.StockOnly
                    strSQL.AppendLine(" WLZ21.ZAICHOKU_FL = '" + CStr(DisplayMode.StockOnly) + "' AND")
                Case DisplayMode.Choku
                    strSQL.AppendLine(" WLZ21.ZAICHOKU_FL = '" + CStr(DisplayMode.Choku) + "' AND")
            End Select
            ' TANID keeps only the work rows tagged with this terminal's id, and KAISYA_CD limits
            ' them to the current company.
            strSQL.AppendLine(" WLZ21.TANID = '" + Replace(FK01.gstrTanmatu, "'", "''") + "' AND")
            strSQL.AppendLine(" WLZ21.KAISYA_CD ='" + Replace(FK01.CompanyCode, "'", "''") + "'")
            ' Both the code and the name columns are grouping keys so that they can be selected;
            ' if one category code appeared with two different names, it would come out as two
            ' lines.
            strSQL.AppendLine(" GROUP BY")
            strSQL.AppendLine(" WLZ21.KAISYA_CD,")
            strSQL.AppendLine(" WLZ21.KAISYA_RYK,")
            strSQL.AppendLine(" WLZ21.HIN_BNR_CD,")
            strSQL.AppendLine(" WLZ21.HIN_BNR_NM")

            ' The margin expression is repeated because a SELECT alias cannot be used in HAVING.
            ' Over keeps rows at or above the threshold, and every other switch value keeps rows at
            ' or below it. The boundary value is included either way.
            If m_Joken.Ritubasui = True Then
                Select Case m_Joken.RituSwitch
                    Case RituSwitch.Over
                        ' m_Joken.Ritu is compared on the same percentage scale as RITU; e.g. Ritu
                        ' = 15 keeps categories whose RITU is 15.0 or higher.
                        strSQL.AppendLine(" HAVING ROUND(ISNULL((SUM(WLZ21.URI_KIN)-(SUM(WLZ21.ZEN_ZAN_KIN) + SUM(WLZ21.SIR_KIN) - SUM(WLZ21.KON_ZAN_KIN)))/NULLIF(SUM(WLZ21.URI_KIN),0),0),3)*100 >=" + CStr(m_Joken.Ritu) + " ")
                    Case Else
                        strSQL.AppendLine(" HAVING ROUND(ISNULL((SUM(WLZ21.URI_KIN)-(SUM(WLZ21.ZEN_ZAN_KIN) + SUM(WLZ21.SIR_KIN) - SUM(WLZ21.KON_ZAN_KIN)))/NULLIF(SUM(WLZ21.URI_KIN),0),0),3)*100 <=" + CStr(m_Joken.Ritu) + " ")
                End Select
            End If

            strSQL.AppendLine(" ORDER BY ")
            ' ByCode sorts by category code ascending, SonekiKin sorts by profit descending, and
            ' any other value sorts by margin descending. ORDER BY can name the SELECT aliases
            ' SONEKI and RITU, which HAVING cannot.
            Select Case m_Joken.Sort
                Case Sort.ByCode
                    strSQL.AppendLine(" WLZ21.HIN_BNR_CD")
                Case Sort.SonekiKin
                    strSQL.AppendLine(" SONEKI DESC")
                Case Else
                    strSQL.AppendLine(" RITU DESC")
            End Select
            ' ExecuteAdapter fills PO_ds. A negative code means the read failed and Inv means no
            ' rows matched; both leave intRtn at -255, so only PO_ErrMsg tells the two cases
            ' apart.
            exCode = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString(), PO_ds, "")
            If exCode < 0 Then
                PO_ErrMsg = ("商品損益一覧ワークの読み込みに失敗しました（商品分類別）")
                Exit Try
            ElseIf exCode = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "該当するデータはありませんでした"
                Exit Try
            End If
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the declaring type
            ' and the method after the exception text.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        End Try

        Return intRtn

    End Function
    ''' <summary>
    ''' データを取得する
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常　その以外=エラー</returns>
    Public Function GetData_Bnr_2(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        '***** ローカル変数宣言 *****************************************
        Dim strSQL As New System.Text.StringBuilder()
        Dim intRtn As Integer
        Dim exCode As Com01Def.Com01Err
        intRtn = -255

        Try
            PO_ErrMsg = ""
            ' The outer SELECT works on the per-category totals from the WK_BNR derived table and
            ' adds cost, profit and margin for each flag and for both flags combined.
            strSQL.AppendLine(" SELECT ")
            strSQL.AppendLine(" TANID,")
            strSQL.AppendLine(" KAISYA_CD,")
            strSQL.AppendLine(" KAISYA_RYK,")
            strSQL.AppendLine(" HIN_BNR_CD  AS CD,")
            strSQL.AppendLine(" HIN_BNR_NM AS NM,")
            strSQL.AppendLine(" Z_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" Z_ZEN_ZAN_KIN,")
            strSQL.AppendLine(" Z_KON_ZAN_SUR,")
            strSQL.AppendLine(" Z_KON_ZAN_KIN,")
            strSQL.AppendLine(" Z_URI_SUR,")
            strSQL.AppendLine(" Z_URI_KIN,")
            strSQL.AppendLine(" Z_SIR_SUR,")
            strSQL.AppendLine(" Z_SIR_KIN,")
            strSQL.AppendLine(" Z_NYUSYU_SUR,")
            strSQL.AppendLine(" Z_NYUSYU_KIN,")
            strSQL.AppendLine(" Z_PRD_SUR,")
            strSQL.AppendLine(" Z_PRD_KIN,")
            strSQL.AppendLine(" C_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" C_ZEN_ZAN_KIN,")
            strSQL.AppendLine(" C_KON_ZAN_SUR,")
            strSQL.AppendLine(" C_KON_ZAN_KIN,")
            strSQL.AppendLine(" C_URI_SUR,")
            strSQL.AppendLine(" C_URI_KIN,")
            strSQL.AppendLine(" C_SIR_SUR,")
            strSQL.AppendLine(" C_SIR_KIN,")
            strSQL.AppendLine(" C_NYUSYU_SUR,")
            strSQL.AppendLine(" C_NYUSYU_KIN,")
            strSQL.AppendLine(" C_PRD_SUR,")
            strSQL.AppendLine(" C_PRD_KIN,")
            ' Z_GENKA and C_GENKA use the same opening plus purchases minus closing formula as
            ' GetData_Bnr, each on its own flag's totals.
            strSQL.AppendLine(" ISNULL(Z_ZEN_ZAN_KIN + Z_SIR_KIN - Z_KON_ZAN_KIN,0) AS Z_GENKA,")
            strSQL.AppendLine(" ISNULL(C_ZEN_ZAN_KIN + C_SIR_KIN - C_KON_ZAN_KIN,0) AS C_GENKA,")
            ' The combined cost adds both flags before subtracting and equals Z_GENKA + C_GENKA;
            ' e.g. Z (100 + 50 - 30 = 120) and C (20 + 10 - 0 = 30) give 150.
            strSQL.AppendLine(" ISNULL((Z_ZEN_ZAN_KIN + C_ZEN_ZAN_KIN) + (Z_SIR_KIN + C_SIR_KIN) - (Z_KON_ZAN_KIN + C_KON_ZAN_KIN),0) AS GENKA,")
            strSQL.AppendLine(" ISNULL(Z_URI_KIN-(Z_ZEN_ZAN_KIN + Z_SIR_KIN - Z_KON_ZAN_KIN),0) AS Z_SONEKI,")
            strSQL.AppendLine(" ISNULL(C_URI_KIN-(C_ZEN_ZAN_KIN + C_SIR_KIN - C_KON_ZAN_KIN),0) AS C_SONEKI,")
            strSQL.AppendLine(" ISNULL((Z_URI_KIN + C_URI_KIN) - ((Z_ZEN_ZAN_KIN + C_ZEN_ZAN_KIN) + (Z_SIR_KIN + C_SIR_KIN) - (Z_KON_ZAN_KIN + C_KON_ZAN_KIN)),0) AS SONEKI,")
            ' Each flag's margin uses only its own sales, and a flag with zero sales gets 0
            ' through NULLIF and ISNULL, as in GetData_Bnr.
            strSQL.AppendLine(" ROUND(ISNULL((Z_URI_KIN-(Z_ZEN_ZAN_KIN + Z_SIR_KIN - Z_KON_ZAN_KIN))/NULLIF(Z_URI_KIN,0),0),3)*100 AS Z_RITU,")
            strSQL.AppendLine(" ROUND(ISNULL((C_URI_KIN-(C_ZEN_ZAN_KIN + C_SIR_KIN - C_KON_ZAN_KIN))/NULLIF(C_URI_KIN,0),0),3)*100 AS C_RITU,")
            ' The combined RITU is total profit over total sales, not the mean of Z_RITU and
            ' C_RITU; e.g. Z profit 20 on 100 and C profit 30 on 300 give 50 / 400 = 0.125, so
            ' 12.5, not 15.
            strSQL.AppendLine(" ROUND(ISNULL(((Z_URI_KIN + C_URI_KIN)-((Z_ZEN_ZAN_KIN + C_ZEN_ZAN_KIN) + (Z_SIR_KIN + C_SIR_KIN) - (Z_KON_ZAN_KIN + C_KON_ZAN_KIN)))/NULLIF((Z_URI_KIN + C_URI_KIN ),0),0),3)*100 AS RITU")
            strSQL.AppendLine(" FROM")
            strSQL.AppendLine(" (")
            ' The middle query regroups product-level figures to one row per terminal, company and
            ' category.
            strSQL.AppendLine(" SELECT ")
            strSQL.AppendLine(" WK.TANID AS TANID,")
            strSQL.AppendLine(" WK.KAISYA_CD AS KAISYA_CD,")
            strSQL.AppendLine(" WK.KAISYA_RYK AS KAISYA_RYK,")
            strSQL.AppendLine(" WK.HIN_BNR_CD AS HIN_BNR_CD,")
            strSQL.AppendLine(" WK.HIN_BNR_NM AS HIN_BNR_NM,")
            ' ISNULL is needed because the LEFT JOINs yield NULL when a product has no rows for
            ' that flag; without it, the outer arithmetic on a category seen under only one flag
            ' would become NULL.
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_ZEN_ZAN_SUR,0)) AS Z_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_ZEN_ZAN_KIN,0)) AS Z_ZEN_ZAN_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_KON_ZAN_SUR,0)) AS Z_KON_ZAN_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_KON_ZAN_KIN,0)) AS Z_KON_ZAN_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_URI_SUR,0)) AS Z_URI_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_URI_KIN,0)) AS Z_URI_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_SIR_SUR,0)) AS Z_SIR_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_SIR_KIN,0)) AS Z_SIR_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_NYUSYU_SUR,0)) AS Z_NYUSYU_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_NYUSYU_KIN,0)) AS Z_NYUSYU_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_PRD_SUR,0)) AS Z_PRD_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(ZAIKO.Z_PRD_KIN,0)) AS Z_PRD_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_ZEN_ZAN_SUR,0)) AS C_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_ZEN_ZAN_KIN,0)) AS C_ZEN_ZAN_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_KON_ZAN_SUR,0)) AS C_KON_ZAN_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_KON_ZAN_KIN,0)) AS C_KON_ZAN_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_URI_SUR,0)) AS C_URI_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_URI_KIN,0)) AS C_URI_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_SIR_SUR,0)) AS C_SIR_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_SIR_KIN,0)) AS C_SIR_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_NYUSYU_SUR,0)) AS C_NYUSYU_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_NYUSYU_KIN,0)) AS C_NYUSYU_KIN,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_PRD_SUR,0)) AS C_PRD_SUR,")
            strSQL.AppendLine(" SUM(ISNULL(CHOKU.C_PRD_KIN,0)) AS C_PRD_KIN")
            strSQL.AppendLine(" FROM")
            strSQL.AppendLine(" (")
            ' WK is the distinct list of product keys in the work table. It drives both LEFT
            ' JOINs, so a product found under only one flag still appears with zeros for the
            ' other.
            strSQL.AppendLine(" SELECT DISTINCT")
            strSQL.AppendLine(" TANID,")
            strSQL.AppendLine(" KAISYA_CD,")
            strSQL.AppendLine(" KAISYA_RYK,")
            strSQL.AppendLine(" HIN_BNR_CD,")
            strSQL.AppendLine(" HIN_BNR_NM,")
            strSQL.AppendLine(" TANA_HOU_NM,")
            strSQL.AppendLine(" HIN_CD,")
            strSQL.AppendLine(" HIN_RM")
            strSQL.AppendLine(" FROM ")
            strSQL.AppendLine(" WLZ21_SONEKI_2")
            strSQL.AppendLine(" ) AS WK")
            strSQL.AppendLine(" LEFT JOIN ")
            ' ZAIKO totals the flag '1' rows per product key; these become the Z_ columns.
            strSQL.AppendLine(" (SELECT  ")
            strSQL.AppendLine(" TANID,")
            strSQL.AppendLine(" KAISYA_CD,")
            strSQL.AppendLine(" KAISYA_RYK,")
            strSQL.AppendLine(" HIN_BNR_CD,")
            strSQL.AppendLine(" HIN_BNR_NM,")
            strSQL.AppendLine(" TANA_HOU_NM,")
            strSQL.AppendLine(" HIN_CD,")
            strSQL.AppendLine(" HIN_RM,")
            strSQL.AppendLine(" SUM(ZEN_ZAN_SUR) AS Z_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" SUM(ZEN_ZAN_KIN) AS Z_ZEN_ZAN_KIN,")
            strSQL.AppendLine(" SUM(KON_ZAN_SUR) AS Z_KON_ZAN_SUR,")
            strSQL.AppendLine(" SUM(KON_ZAN_KIN) AS Z_KON_ZAN_KIN,")
            strSQL.AppendLine(" SUM(URI_SUR) AS Z_URI_SUR,")
            strSQL.AppendLine(" SUM(URI_KIN) AS Z_URI_KIN,")
            strSQL.AppendLine(" SUM(SIR_SUR) AS Z_SIR_SUR,")
            strSQL.AppendLine(" SUM(SIR_KIN) AS Z_SIR_KIN,")
            strSQL.AppendLine(" SUM(NYUSYU_SUR) AS Z_NYUSYU_SUR,")
            strSQL.AppendLine(" SUM(NYUSYU_KIN) AS Z_NYUSYU_KIN,")
            strSQL.AppendLine(" SUM(PRD_SUR) AS Z_PRD_SUR,")
            strSQL.AppendLine(" SUM(PRD_KIN) AS Z_PRD_KIN")
            strSQL.AppendLine(" FROM ")
            strSQL.AppendLine(" WLZ21_SONEKI_2")
            strSQL.AppendLine(" WHERE ")
            strSQL.AppendLine(" ZAICHOKU_FL='1'")
            strSQL.AppendLine(" GROUP BY")
            strSQL.AppendLine(" TANID,")
            strSQL.AppendLine(" KAISYA_CD,")
            strSQL.AppendLine(" KAISYA_RYK,")
            strSQL.AppendLine(" HIN_BNR_CD,")
            strSQL.AppendLine(" HIN_BNR_NM,")
            strSQL.AppendLine(" TANA_HOU_NM,")
            strSQL.AppendLine(" HIN_CD,")
            strSQL.AppendLine(" HIN_RM")
            strSQL.AppendLine(" ) AS ZAIKO ON ")
            ' The joins match only on company, product code and terminal, not on the other
            ' descriptive columns in the key list.
            strSQL.AppendLine(" WK.KAISYA_CD=ZAIKO.KAISYA_CD AND ")
            strSQL.AppendLine(" WK.HIN_CD=ZAIKO.HIN_CD AND")
            strSQL.AppendLine(" WK.TANID=ZAIKO.TANID ")
            strSQL.AppendLine(" LEFT JOIN ")
            ' CHOKU totals the flag '2' rows per product key in the same shape; these become the
            ' C_ columns.
            strSQL.AppendLine(" (SELECT  ")
            strSQL.AppendLine(" TANID,")
            strSQL.AppendLine(" KAISYA_CD,")
            strSQL.AppendLine(" KAISYA_RYK,")
            strSQL.AppendLine(" HIN_BNR_CD,")
            strSQL.AppendLine(" HIN_BNR_NM,")
            strSQL.AppendLine(" TANA_HOU_NM,")
            strSQL.AppendLine(" HIN_CD,")
            strSQL.AppendLine(" HIN_RM,")
            strSQL.AppendLine(" SUM(ZEN_ZAN_SUR) AS C_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" SUM(ZEN_ZAN_KIN) AS C_ZEN_ZAN_KIN,")
            strSQL.AppendLine(" SUM(KON_ZAN_SUR) AS C_KON_ZAN_SUR,")
            strSQL.AppendLine(" SUM(KON_ZAN_KIN) AS C_KON_ZAN_KIN,")
            strSQL.AppendLine(" SUM(URI_SUR) AS C_URI_SUR,")
            strSQL.AppendLine(" SUM(URI_KIN) AS C_URI_KIN,")
            strSQL.AppendLine(" SUM(SIR_SUR) AS C_SIR_SUR,")
            strSQL.AppendLine(" SUM(SIR_KIN) AS C_SIR_KIN,")
            strSQL.AppendLine(" SUM(NYUSYU_SUR) AS C_NYUSYU_SUR,")
            strSQL.AppendLine(" SUM(NYUSYU_KIN) AS C_NYUSYU_KIN,")
            strSQL.AppendLine(" SUM(PRD_SUR) AS C_PRD_SUR,")
            strSQL.AppendLine(" SUM(PRD_KIN) AS C_PRD_KIN")
            strSQL.AppendLine(" FROM ")
            strSQL.AppendLine(" WLZ21_SONEKI_2")
            strSQL.AppendLine(" WHERE ")
            strSQL.AppendLine(" ZAICHOKU_FL='2'")
            strSQL.AppendLine(" GROUP BY")
            strSQL.AppendLine(" TANID,")
            strSQL.AppendLine(" KAISYA_CD,")
            strSQL.AppendLine(" KAISYA_RYK,")
            strSQL.AppendLine(" HIN_BNR_CD,")
            strSQL.AppendLine(" HIN_BNR_NM,")
            strSQL.AppendLine(" TANA_HOU_NM,")
            strSQL.AppendLine(" HIN_CD,")
            strSQL.AppendLine(" HIN_RM")
            strSQL.AppendLine(" ) AS CHOKU ON ")
            strSQL.AppendLine(" WK.KAISYA_CD=CHOKU.KAISYA_CD AND ")
            strSQL.AppendLine(" WK.HIN_CD=CHOKU.HIN_CD AND")
            strSQL.AppendLine(" WK.TANID=CHOKU.TANID")
            strSQL.AppendLine(" WHERE")
            ' This filter cuts WK down to this terminal and company before the category grouping.
            strSQL.AppendLine(" WK.TANID ='" + Replace(FK01.gstrTanmatu, "'", "''") + "'")
            strSQL.AppendLine(" AND WK.KAISYA_CD ='" + Replace(FK01.CompanyCode, "'", "''") + "'")
            strSQL.AppendLine(" GROUP BY")
            strSQL.AppendLine(" WK.TANID,WK.KAISYA_CD,WK.KAISYA_RYK,WK.HIN_BNR_CD,WK.HIN_BNR_NM")
            strSQL.AppendLine(" ) AS WK_BNR")
            strSQL.AppendLine(" WHERE")
            ' The outer WHERE repeats the terminal and company test and serves as the base to
            ' which the optional conditions below attach, which is why each of them starts with
            ' AND.
            strSQL.AppendLine(" TANID ='" + Replace(FK01.gstrTanmatu, "'", "''") + "'")
            strSQL.AppendLine(" AND KAISYA_CD ='" + Replace(FK01.CompanyCode, "'", "''") + "'")

            ' Unlike GetData_Bnr, this zero test runs after grouping on the category's combined Z
            ' + C totals, so a category is dropped only when every combined total is zero.
            If m_Joken.JogaiZero = True Then
                strSQL.AppendLine(" AND NOT(")
                strSQL.AppendLine(" (Z_ZEN_ZAN_SUR + C_ZEN_ZAN_SUR) = 0 AND")
                strSQL.AppendLine(" (Z_ZEN_ZAN_KIN + C_ZEN_ZAN_KIN) = 0 AND")
                strSQL.AppendLine(" (Z_SIR_SUR + C_SIR_SUR) = 0 AND")
                strSQL.AppendLine(" (Z_SIR_KIN + C_SIR_KIN) = 0 AND")
                strSQL.AppendLine(" (Z_NYUSYU_SUR + C_NYUSYU_SUR) = 0 AND")
                strSQL.AppendLine(" (Z_NYUSYU_KIN + C_NYUSYU_KIN) = 0 AND")
                strSQL.AppendLine(" (Z_PRD_SUR + C_PRD_SUR) = 0 AND")
                strSQL.AppendLine(" (Z_PRD_KIN + C_PRD_KIN) = 0 AND")
                strSQL.AppendLine(" (Z_URI_SUR + C_URI_SUR) = 0 AND")
                strSQL.AppendLine(" (Z_URI_KIN + C_URI_KIN) = 0 AND ")
                strSQL.AppendLine(" (Z_KON_ZAN_SUR + C_KON_ZAN_SUR) = 0 AND")
                strSQL.AppendLine(" (Z_KON_ZAN_KIN + C_KON_ZAN_KIN) = 0 ")
                strSQL.AppendLine(" ) ")
            End If

            ' The outer query is not aggregated, so the threshold goes in WHERE instead of HAVING.
            ' It repeats the combined RITU expression because the alias cannot be used in the same
            ' query's WHERE, and the boundary value is kept either way.
            If m_Joken.Ritubasui = True Then
                Select Case m_Joken.RituSwitch
                    Case RituSwitch.Over
                        strSQL.AppendLine(" AND ROUND(ISNULL(((Z_URI_KIN + C_URI_KIN)-((Z_ZEN_ZAN_KIN + C_ZEN_ZAN_KIN) + (Z_SIR_KIN + C_SIR_KIN)- (Z_KON_ZAN_KIN + C_KON_ZAN_KIN)))/NULLIF((Z_URI_KIN + C_URI_KIN ),0),0),3)*100 >=" + CStr(m_Joken.Ritu) + " ")
                    Case Else
                        strSQL.AppendLine(" AND ROUND(ISNULL(((Z_URI_KIN + C_URI_KIN)-((Z_ZEN_ZAN_KIN + C_ZEN_ZAN_KIN) + (Z_SIR_KIN + C_SIR_KIN)- (Z_KON_ZAN_KIN + C_KON_ZAN_KIN)))/NULLIF((Z_URI_KIN + C_URI_KIN ),0),0),3)*100 <=" + CStr(m_Joken.Ritu) + " ")
                End Select
            End If

            strSQL.AppendLine(" ORDER BY ")
            ' ByCode sorts on HIN_BNR_CD, the derived table's column, which holds the same value
            ' that is aliased as CD. The other cases sort on the outer aliases, as in GetData_Bnr.
            Select Case m_Joken.Sort
                Case Sort.ByCode
                    strSQL.AppendLine(" HIN_BNR_CD ASC")
                Case Sort.SonekiKin
                    strSQL.AppendLine(" SONEKI DESC")
                Case Else
                    strSQL.AppendLine(" RITU DESC")
            End Select
            ' The result handling matches GetData_Bnr: failure and no rows both leave -255 and
            ' differ only in PO_ErrMsg.
            exCode = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString(), PO_ds, "")
            If exCode < 0 Then
                PO_ErrMsg = ("商品損益一覧ワークの読み込みに失敗しました（商品分類別）")
                Exit Try
            ElseIf exCode = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "該当するデータはありませんでした"
                Exit Try
            End If
            intRtn = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        End Try

        Return intRtn

    End Function

End Module
