' Builds and runs the SQL for a per-product profit listing read from the WLZ21_SONEKI_2 work
' table, limited to the current terminal (gstrTanmatu) and company (CompanyCode) and shaped by the
' shared condition object m_Joken (display mode, product classes, zero-row exclusion, rate
' threshold and sort). Both functions derive cost as opening amount plus purchase amount minus
' closing amount, profit as sales minus cost, and rate as profit over sales in percent, all inside
' the SQL. GetData_Hin returns one row per product, or one per product and supply flag in two-line
' mode, while GetData_Hin_2 places the flag '1' and flag '2' totals side by side in one row per
' product. Each fills the caller's DataSet through gcnnMain.ExecuteAdapter and returns 0 only on
' success; otherwise it returns -255 and explains why in PO_ErrMsg.
Option Strict On
Option Explicit On

Imports System.Text

Partial Module ProductProfitSql
    Public m_JokenSql As New StringBuilder

    ''' <summary>
    ''' データ取得
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=成功、0以外=失敗</returns>
    Public Function GetData_Hin(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Builds a two-level query: the inner SELECT sums the work rows per product after the
        ' class, flag, terminal and company filters, and the outer SELECT derives cost, profit and
        ' rate from those sums and applies the filters that need the sums.
        Dim strSQL As New StringBuilder
        Dim intRet As Com01Def.Com01Err

        ' Every early exit and the Catch branch leave this -255 in place, so callers see a nonzero
        ' result on failure, on no data and on an exception alike, and must read PO_ErrMsg to tell
        ' these apart.
        GetData_Hin = -255

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0

            strSQL.AppendLine(" SELECT")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" KAISYA_RYK, ")
            strSQL.AppendLine(" CD, ")
            strSQL.AppendLine(" NM, ")
            strSQL.AppendLine(" TANA_HOU_NM, ")
            strSQL.AppendLine(" ZEN_ZAN_SUR, ")
            strSQL.AppendLine(" ZEN_ZAN_KIN, ")
            strSQL.AppendLine(" SIR_SUR, ")
            strSQL.AppendLine(" SIR_KIN, ")
            strSQL.AppendLine(" NYUSYU_SUR, ")
            strSQL.AppendLine(" NYUSYU_KIN, ")
            strSQL.AppendLine(" PRD_SUR, ")
            strSQL.AppendLine(" PRD_KIN, ")
            strSQL.AppendLine(" URI_SUR, ")
            strSQL.AppendLine(" URI_KIN, ")
            strSQL.AppendLine(" KON_ZAN_SUR, ")
            strSQL.AppendLine(" KON_ZAN_KIN, ")
            ' Example: opening amount 1000, purchases 5000 and closing amount 1500 give GENKA
            ' 4500; with sales of 6000, SONEKI is 1500.
            strSQL.AppendLine(" ZEN_ZAN_KIN + SIR_KIN - KON_ZAN_KIN AS GENKA, ")
            strSQL.AppendLine(" URI_KIN-(ZEN_ZAN_KIN + SIR_KIN - KON_ZAN_KIN) AS SONEKI, ")
            ' NULLIF turns zero sales into NULL, so the division yields NULL instead of failing
            ' and ISNULL makes RITU 0. Continuing the example, 1500/6000 = 0.25, rounded to 3
            ' places and multiplied by 100 gives 25.0, which means percent with one decimal of
            ' resolution.
            strSQL.AppendLine(" ROUND(ISNULL((URI_KIN-(ZEN_ZAN_KIN + SIR_KIN - KON_ZAN_KIN))/NULLIF(URI_KIN,0),0),3)*100 AS RITU ")
            strSQL.AppendLine(" FROM ")
            strSQL.AppendLine(" ( ")
            ' Column names given as aliases here (CD, NM and the summed totals) are the only names
            ' the outer SELECT, WHERE and ORDER BY can refer to.
            strSQL.AppendLine(" SELECT")
            ' Two-line mode's outer ORDER BY needs the supply flag it groups by.
            If m_Joken.DisplayMode = DisplayMode.TowLine Then
                strSQL.AppendLine(" WLZ21.ZAICHOKU_FL,")
            End If
            strSQL.AppendLine(" WLZ21.KAISYA_CD AS KAISYA_CD,")
            strSQL.AppendLine(" WLZ21.KAISYA_RYK AS KAISYA_RYK,")
            strSQL.AppendLine(" WLZ21.HIN_CD AS CD,")
            strSQL.AppendLine(" WLZ21.HIN_RM AS NM,")
            strSQL.AppendLine(" WLZ21.TANA_HOU_NM,")
            strSQL.AppendLine(" SUM(WLZ21.ZEN_ZAN_SUR) AS ZEN_ZAN_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.ZEN_ZAN_KIN) AS ZEN_ZAN_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.SIR_SUR) AS SIR_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.SIR_KIN) AS SIR_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.NYUSYU_SUR) AS NYUSYU_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.NYUSYU_KIN) AS NYUSYU_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.PRD_SUR) AS PRD_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.PRD_KIN) AS PRD_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.URI_SUR) AS URI_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.URI_KIN) AS URI_KIN,")
            strSQL.AppendLine(" SUM(WLZ21.KON_ZAN_SUR) AS KON_ZAN_SUR,")
            strSQL.AppendLine(" SUM(WLZ21.KON_ZAN_KIN) AS KON_ZAN_KIN")
            strSQL.AppendLine(" FROM WLZ21_SONEKI_2 AS WLZ21")

            ' M52_HIN is joined only so the product class filters below can test HIN_KBN1 to
            ' HIN_KBN5. Because the join is INNER, work rows with no matching product master row
            ' for the same company are dropped even when no class filter is set.
            strSQL.AppendLine(" INNER JOIN M52_HIN AS M52 ON")
            strSQL.AppendLine(" M52.HIN_CD = WLZ21.HIN_CD AND")
            strSQL.AppendLine(" M52.KAISYA_CD = WLZ21.KAISYA_CD")

            ' Each optional condition in this WHERE ends with AND, and the unconditional company
            ' clause must stay last to close the chain; with no options set, the WHERE holds just
            ' the terminal and company tests.
            strSQL.AppendLine(" WHERE")

            ' An empty class value means no filter on that class. Set classes are combined with
            ' AND, so a product must match every one that is set.
            If m_Joken.ProductClass1 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN1 = '" & Com06_ForSql(m_Joken.ProductClass1, False) & "' AND")
            End If
            If m_Joken.ProductClass2 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN2 = '" & Com06_ForSql(m_Joken.ProductClass2, False) & "' AND")
            End If
            If m_Joken.ProductClass3 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN3 = '" & Com06_ForSql(m_Joken.ProductClass3, False) & "' AND")
            End If
            If m_Joken.ProductClass4 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN4 = '" & Com06_ForSql(m_Joken.ProductClass4, False) & "' AND")
            End If
            If m_Joken.ProductClass5 <> "" Then
                strSQL.AppendLine(" M52.HIN_KBN5 = '" & Com06_ForSql(m_Joken.ProductClass5, False) & "' AND")
            End If

            ' Flag '1' is used for StockOnly and flag '2' for Choku. Every other mode, including
            ' TowLine, adds no flag test, so rows of both flags are summed or grouped below.
            Select Case m_Joken.DisplayMode
                Case DisplayMode.StockOnly
                    strSQL.AppendLine(" WLZ21.ZAICHOKU_FL = '1' AND")
                Case DisplayMode.Choku
                    strSQL.AppendLine(" WLZ21.ZAICHOKU_FL = '2' AND")
            End Select
            ' Rows are separated by terminal ID, so this reads only the rows for the current
            ' terminal.
            strSQL.AppendLine(" WLZ21.TANID = '" & gstrTanmatu & "' AND")
            strSQL.AppendLine(" WLZ21.KAISYA_CD ='" & CompanyCode & "'")
            ' Grouping keeps the descriptive columns next to HIN_CD. In two-line mode the flag is
            ' added as well, so a product with rows under both flags comes out as two rows, one
            ' per flag.
            strSQL.AppendLine(" GROUP BY ")
            If m_Joken.DisplayMode = DisplayMode.TowLine Then
                strSQL.AppendLine(" WLZ21.ZAICHOKU_FL, ")
                strSQL.AppendLine(" WLZ21.HIN_CD, ")
                strSQL.AppendLine(" WLZ21.HIN_RM, ")
                strSQL.AppendLine(" WLZ21.KAISYA_CD, ")
                strSQL.AppendLine(" WLZ21.KAISYA_RYK, ")
                strSQL.AppendLine(" WLZ21.TANA_HOU_NM ")
            Else
                strSQL.AppendLine(" WLZ21.HIN_CD, ")
                strSQL.AppendLine(" WLZ21.HIN_RM, ")
                strSQL.AppendLine(" WLZ21.KAISYA_CD, ")
                strSQL.AppendLine(" WLZ21.KAISYA_RYK, ")
                strSQL.AppendLine(" WLZ21.TANA_HOU_NM ")
            End If
            strSQL.AppendLine(" ) AS HIN ")
            ' This outer WHERE follows the same rule as the inner one: optional conditions end
            ' with AND, and the company test at the end closes the chain.
            strSQL.AppendLine(" WHERE")

            ' Drops a product only when all twelve totals are zero; a single nonzero quantity or
            ' amount keeps the row.
            If m_Joken.JogaiZero Then
                strSQL.AppendLine(" NOT(")
                strSQL.AppendLine(" ZEN_ZAN_SUR = 0 AND")
                strSQL.AppendLine(" ZEN_ZAN_KIN = 0 AND")
                strSQL.AppendLine(" SIR_SUR = 0 AND")
                strSQL.AppendLine(" SIR_KIN = 0 AND")
                strSQL.AppendLine(" NYUSYU_SUR = 0 AND")
                strSQL.AppendLine(" NYUSYU_KIN = 0 AND")
                strSQL.AppendLine(" PRD_SUR = 0 AND")
                strSQL.AppendLine(" PRD_KIN = 0 AND")
                strSQL.AppendLine(" URI_SUR = 0 AND")
                strSQL.AppendLine(" URI_KIN = 0 AND ")
                strSQL.AppendLine(" KON_ZAN_SUR = 0 AND")
                strSQL.AppendLine(" KON_ZAN_KIN = 0 ")
                strSQL.AppendLine(" ) AND")
            End If
            ' The full RITU expression is repeated because SQL does not let a WHERE clause use a
            ' SELECT alias from the same level. For example, with Ritu = 20, a row at 25.0 passes
            ' the Over (>=) test and fails the other (<=) one. Rows with zero sales have a rate of
            ' 0 and are judged at that value.
            If m_Joken.Ritubasui Then
                If m_Joken.RituSwitch = RituSwitch.Over Then
                    strSQL.AppendLine(" ROUND(ISNULL((URI_KIN-(ZEN_ZAN_KIN + SIR_KIN - KON_ZAN_KIN))/NULLIF(URI_KIN,0),0),3)*100 >=" & m_Joken.Ritu & " AND")
                Else
                    strSQL.AppendLine(" ROUND(ISNULL((URI_KIN-(ZEN_ZAN_KIN + SIR_KIN - KON_ZAN_KIN))/NULLIF(URI_KIN,0),0),3)*100 <=" & m_Joken.Ritu & " AND")
                End If
            End If
            ' This repeats the company filter already applied inside; here it also serves as the
            ' closing term of the AND chain.
            strSQL.AppendLine(" KAISYA_CD ='" & CompanyCode & "'")
            strSQL.AppendLine(" ORDER BY ")
            If m_Joken.DisplayMode = DisplayMode.TowLine Then
                strSQL.AppendLine(" ZAICHOKU_FL ASC , ")
            End If

            ' Any Sort value other than ByCode and SonekiKin falls to the rate order. In two-line
            ' mode this key applies within each flag group, after the flag ordering above.
            Select Case m_Joken.Sort
                Case Sort.ByCode
                    strSQL.AppendLine(" CD ASC")
                Case Sort.SonekiKin
                    strSQL.AppendLine(" SONEKI DESC")
                Case Else
                    strSQL.AppendLine(" RITU DESC")
            End Select

            ' The result is compared with Com01Def.Com01Err values. Negative means the read
            ' failed, and Inv means the query ran but found no rows.
            intRet = gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "")

            If intRet < 0 Then
                PO_ErrMsg = "商品損益一覧ワークの読み込みに失敗しました（商品コード別）"
                Exit Function
            End If

            ' No rows counts as failure: the function returns -255 with this message and not an
            ' empty success.
            If intRet = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "該当するデータはありませんでした"
                Exit Function
            End If


            ' Reached only after a read that returned rows, so 0 always means the DataSet was
            ' filled.
            GetData_Hin = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the declaring
            ' type and the method name under the exception text.
            Dim stack As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        stack.GetMethod.ReflectedType.ToString & vbCrLf &
                        stack.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' データ取得
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=成功、0以外=失敗</returns>
    Public Function GetData_Hin_2(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Unlike GetData_Hin, this query ignores the product class and display-mode conditions and
        ' needs no product master. It starts from the distinct product keys in the work table and
        ' left-joins separately summed flag '1' (ZAIKO) and flag '2' (CHOKU) totals, so each
        ' product yields one row whether it has rows under one flag or both.
        Dim strSQL As New StringBuilder
        Dim intRet As Com01Def.Com01Err

        GetData_Hin_2 = -255

        Try

            PO_ErrMsg = ""
            strSQL.Length = 0

            strSQL.AppendLine(" SELECT ")
            strSQL.AppendLine(" WK.TANID,")
            strSQL.AppendLine(" WK.KAISYA_CD,")
            strSQL.AppendLine(" WK.KAISYA_RYK,")
            strSQL.AppendLine(" WK.HIN_BNR_CD,")
            strSQL.AppendLine(" WK.HIN_BNR_NM,")
            strSQL.AppendLine(" WK.TANA_HOU_NM,")
            strSQL.AppendLine(" WK.HIN_CD AS CD,")
            strSQL.AppendLine(" WK.HIN_RM AS NM,")
            ' A product with no rows for a flag gets NULLs from that LEFT JOIN, and these ISNULLs
            ' report them as 0 in the returned columns.
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_ZEN_ZAN_SUR,0) AS Z_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_ZEN_ZAN_KIN,0) AS Z_ZEN_ZAN_KIN,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_KON_ZAN_SUR,0) AS Z_KON_ZAN_SUR,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_KON_ZAN_KIN,0) AS Z_KON_ZAN_KIN,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_URI_SUR,0) AS Z_URI_SUR,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_URI_KIN,0) AS Z_URI_KIN,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_SIR_SUR,0) AS Z_SIR_SUR,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_SIR_KIN,0) AS Z_SIR_KIN,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_NYUSYU_SUR,0) AS Z_NYUSYU_SUR,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_NYUSYU_KIN,0) AS Z_NYUSYU_KIN,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_PRD_SUR,0) AS Z_PRD_SUR,")
            strSQL.AppendLine(" ISNULL(ZAIKO.Z_PRD_KIN,0) AS Z_PRD_KIN,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_ZEN_ZAN_SUR,0) AS C_ZEN_ZAN_SUR,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_ZEN_ZAN_KIN,0) AS C_ZEN_ZAN_KIN,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_KON_ZAN_SUR,0) AS C_KON_ZAN_SUR,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_KON_ZAN_KIN,0) AS C_KON_ZAN_KIN,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_URI_SUR,0) AS C_URI_SUR,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_URI_KIN,0) AS C_URI_KIN,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_SIR_SUR,0) AS C_SIR_SUR,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_SIR_KIN,0) AS C_SIR_KIN,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_NYUSYU_SUR,0) AS C_NYUSYU_SUR,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_NYUSYU_KIN,0) AS C_NYUSYU_KIN,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_PRD_SUR,0) AS C_PRD_SUR,")
            strSQL.AppendLine(" ISNULL(CHOKU.C_PRD_KIN,0) AS C_PRD_KIN,")

            ' These names resolve to the joined subquery columns, not the ISNULL aliases above.
            ' The ISNULL around the whole expression gives 0 when that flag has no rows for the
            ' product; the combined columns count each column of that missing side as 0.
            strSQL.AppendLine(" ISNULL(Z_ZEN_ZAN_KIN + Z_SIR_KIN - Z_KON_ZAN_KIN,0) AS Z_GENKA,")
            strSQL.AppendLine(" ISNULL(C_ZEN_ZAN_KIN + C_SIR_KIN - C_KON_ZAN_KIN,0) AS C_GENKA,")


            ' Each side's column is wrapped in ISNULL before the two sides are added, so a product
            ' that has only one flag still gets the full cost of that side and not NULL.
            strSQL.AppendLine(" ISNULL((ISNULL(Z_ZEN_ZAN_KIN,0) + ISNULL(C_ZEN_ZAN_KIN,0)) + (ISNULL(Z_SIR_KIN,0) + ISNULL(C_SIR_KIN,0)) - (ISNULL(Z_KON_ZAN_KIN,0) + ISNULL(C_KON_ZAN_KIN,0)),0) AS GENKA,")

            ' As with the cost columns, the names here refer to the raw joined sums, so a missing
            ' side makes the inner expression NULL and the outer ISNULL reports 0 profit for that
            ' side.
            strSQL.AppendLine(" ISNULL(Z_URI_KIN-(Z_ZEN_ZAN_KIN + Z_SIR_KIN - Z_KON_ZAN_KIN),0) AS Z_SONEKI,")
            strSQL.AppendLine(" ISNULL(C_URI_KIN-(C_ZEN_ZAN_KIN + C_SIR_KIN - C_KON_ZAN_KIN),0) AS C_SONEKI,")

            strSQL.AppendLine(" ISNULL((ISNULL(Z_URI_KIN,0) + ISNULL(C_URI_KIN,0)) - ((ISNULL(Z_ZEN_ZAN_KIN,0) + ISNULL(C_ZEN_ZAN_KIN,0)) + (ISNULL(Z_SIR_KIN,0) + ISNULL(C_SIR_KIN,0)) - (ISNULL(Z_KON_ZAN_KIN,0) + ISNULL(C_KON_ZAN_KIN,0))),0) AS SONEKI,")

            ' A side with no rows or with zero sales gets a rate of 0. For example, stock sales
            ' 4000 against cost 3000 give Z_RITU 25.0, and direct sales 2000 against cost 1800
            ' give C_RITU 10.0.
            strSQL.AppendLine(" ROUND(ISNULL((Z_URI_KIN-(Z_ZEN_ZAN_KIN + Z_SIR_KIN - Z_KON_ZAN_KIN))/NULLIF(Z_URI_KIN,0),0),3)*100 AS Z_RITU,")
            strSQL.AppendLine(" ROUND(ISNULL((C_URI_KIN-(C_ZEN_ZAN_KIN + C_SIR_KIN - C_KON_ZAN_KIN))/NULLIF(C_URI_KIN,0),0),3)*100 AS C_RITU,")
            ' The combined rate is worked out from the summed amounts, not by averaging the side
            ' rates. In the example above, sales total 6000 and cost 4800, so profit is 1200 and
            ' RITU is 1200/6000 = 20.0.
            strSQL.AppendLine(" ROUND(ISNULL(((ISNULL(Z_URI_KIN,0) + ISNULL(C_URI_KIN,0))-((ISNULL(Z_ZEN_ZAN_KIN,0) + ISNULL(C_ZEN_ZAN_KIN,0)) + (ISNULL(Z_SIR_KIN,0) + ISNULL(C_SIR_KIN,0)) - (ISNULL(Z_KON_ZAN_KIN,0) + ISNULL(C_KON_ZAN_KIN,0))))/NULLIF((ISNULL(Z_URI_KIN,0) + ISNULL(C_URI_KIN,0) ),0),0),3)*100 AS RITU")
            strSQL.AppendLine(" FROM")
            strSQL.AppendLine(" (")
            ' DISTINCT over these eight columns gives one WK row per product, as long as its
            ' descriptive columns agree across its work rows. This list covers every terminal and
            ' company; the outer WHERE narrows it.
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

            'ZAIKO
            strSQL.AppendLine(" LEFT JOIN ")
            ' Sums only flag '1' rows per product. It groups by the same descriptive columns as
            ' WK, but the join below matches on company, product code and terminal only.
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
            ' Matching on the terminal as well as company and product keeps another terminal's
            ' totals out of this row, since WK is limited to the current terminal only in the
            ' outer WHERE.
            strSQL.AppendLine(" ) AS ZAIKO ON ")
            strSQL.AppendLine(" WK.KAISYA_CD=ZAIKO.KAISYA_CD AND ")
            strSQL.AppendLine(" WK.HIN_CD=ZAIKO.HIN_CD AND")
            strSQL.AppendLine(" WK.TANID=ZAIKO.TANID ")

            'CHOKU
            strSQL.AppendLine(" LEFT JOIN ")
            ' Same shape as the ZAIKO subquery but for flag '2' rows, with a C_ prefix on every
            ' total so the two sides keep distinct column names.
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


            ' Here the unconditional terminal and company tests come first, so each optional
            ' condition below must start with AND, the reverse of the convention in GetData_Hin.
            strSQL.AppendLine(" WHERE")
            strSQL.AppendLine(" WK.TANID ='" & gstrTanmatu & "'")
            strSQL.AppendLine(" AND WK.KAISYA_CD ='" & CompanyCode & "'")

            ' Compares the sum of both sides for each column, with a missing side counted as 0. A
            ' product is dropped only when all twelve combined totals are zero.
            If m_Joken.JogaiZero Then

                strSQL.AppendLine(" AND NOT(")
                strSQL.AppendLine(" (ISNULL(Z_ZEN_ZAN_SUR,0) + ISNULL(C_ZEN_ZAN_SUR,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_ZEN_ZAN_KIN,0) + ISNULL(C_ZEN_ZAN_KIN,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_SIR_SUR,0) + ISNULL(C_SIR_SUR,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_SIR_KIN,0) + ISNULL(C_SIR_KIN,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_NYUSYU_SUR,0) + ISNULL(C_NYUSYU_SUR,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_NYUSYU_KIN,0) + ISNULL(C_NYUSYU_KIN,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_PRD_SUR,0) + ISNULL(C_PRD_SUR,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_PRD_KIN,0) + ISNULL(C_PRD_KIN,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_URI_SUR,0) + ISNULL(C_URI_SUR,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_URI_KIN,0) + ISNULL(C_URI_KIN,0)) = 0 AND ")
                strSQL.AppendLine(" (ISNULL(Z_KON_ZAN_SUR,0) + ISNULL(C_KON_ZAN_SUR,0)) = 0 AND")
                strSQL.AppendLine(" (ISNULL(Z_KON_ZAN_KIN,0) + ISNULL(C_KON_ZAN_KIN,0)) = 0 ")
                strSQL.AppendLine(" ) ")
            End If
            ' This repeats the combined RITU expression, because the RITU alias cannot be used in
            ' WHERE, and the threshold applies to the combined rate only, not to Z_RITU or C_RITU.
            If m_Joken.Ritubasui Then
                If m_Joken.RituSwitch = RituSwitch.Over Then
                    strSQL.AppendLine(" AND ROUND(ISNULL(((ISNULL(Z_URI_KIN,0) + ISNULL(C_URI_KIN,0))-((ISNULL(Z_ZEN_ZAN_KIN,0) + ISNULL(C_ZEN_ZAN_KIN,0)) + " _
                                      & "(ISNULL(Z_SIR_KIN,0) + ISNULL(C_SIR_KIN,0))- (ISNULL(Z_KON_ZAN_KIN,0) + ISNULL(C_KON_ZAN_KIN,0))))/" _
                                      & "NULLIF((ISNULL(Z_URI_KIN,0) + ISNULL(C_URI_KIN,0) ),0),0),3)*100 >=" & m_Joken.Ritu & " ")

                Else
                    strSQL.AppendLine(" AND ROUND(ISNULL(((ISNULL(Z_URI_KIN,0) + ISNULL(C_URI_KIN,0))-((ISNULL(Z_ZEN_ZAN_KIN,0) + ISNULL(C_ZEN_ZAN_KIN,0)) + " _
                                      & "(ISNULL(Z_SIR_KIN,0) + ISNULL(C_SIR_KIN,0))- (ISNULL(Z_KON_ZAN_KIN,0) + ISNULL(C_KON_ZAN_KIN,0))))/" _
                                      & "NULLIF((ISNULL(Z_URI_KIN,0) + ISNULL(C_URI_KIN,0) ),0),0),3)*100 <=" & m_Joken.Ritu & " ")
                End If
            End If

            strSQL.AppendLine(" ORDER BY ")

            ' Any Sort value other than ByCode and SonekiKin sorts by the combined rate. Ordering
            ' by WK.HIN_CD gives the same order as the CD alias, since that alias names the same
            ' column.
            Select Case m_Joken.Sort
                Case Sort.ByCode
                    strSQL.AppendLine(" WK.HIN_CD ASC")
                Case Sort.SonekiKin
                    strSQL.AppendLine(" SONEKI DESC")
                Case Else
                    strSQL.AppendLine(" RITU DESC")
            End Select


            ' The result codes are read the same way as in GetData_Hin: negative means a failed
            ' read and Inv means no rows.
            intRet = gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "")

            If intRet < 0 Then
                PO_ErrMsg = "商品損益一覧ワークの読み込みに失敗しました（商品コード別）"
                Exit Function
            End If

            ' An empty result is again reported as failure, with the return left at -255.
            If intRet = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "該当するデータはありませんでした"
                Exit Function
            End If

            GetData_Hin_2 = 0

        Catch ex As Exception
            ' As in GetData_Hin, frame 0 names this method, so the message identifies
            ' GetData_Hin_2 even though the read-failure text above is the same in both functions.
            Dim stack As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        stack.GetMethod.ReflectedType.ToString & vbCrLf &
                        stack.GetMethod.Name
        End Try

    End Function

End Module
