' Builds and runs SQL Server UPDATE statements that fill quantity, amount, balance,
' valuation-method and last-purchase-date columns in the profit work tables WLZ21_SONEKI and
' WLZ21_SONEKI_2. Every statement changes only work rows of the current terminal id gstrTanmatu
' and CompanyCode, takes its period bounds from MDL_LZ21_Main.m_Joken, and passes each value
' spliced into the SQL text through FncSqlStr. Each function returns 0 on success and -255 on
' failure or exception, leaving a message in PO_ErrMsg. The balance-amount and last-purchase-date
' updates test the TANA_HOU_NM label, so the valuation-method update for WLZ21_SONEKI must run
' before them. The two production updates add onto current values, so each must run only once per
' fill of the work table.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports VB = Microsoft.VisualBasic

Partial Module ProductProfitSql

    '================================================
    ' 処 理 名 : 商品損益ワーク入出庫数量計数を更新
    '================================================
    Private Function FncUpdate_WLZ21_SONEKI_2_NyuSyu_Sur(ByRef PO_ErrMsg As String) As Integer
        Dim wSql As StringBuilder = New StringBuilder()
        Dim iRet As Integer

        ' -255 is returned unless the statement succeeds; the caller also sees it after a caught
        ' exception, because the Catch block only fills PO_ErrMsg.
        FncUpdate_WLZ21_SONEKI_2_NyuSyu_Sur = -255

        Try
            ' PO_ErrMsg is cleared first so that a successful call hands back an empty message.
            PO_ErrMsg = ""

            wSql.Length = 0
            ' There is no outer WHERE, so every row of WLZ21_SONEKI_2 is visited. The correlated
            ' subquery also tests the outer row's flags, terminal and company, and yields NULL for
            ' rows that fail them, so ISNULL writes the current NYUSYU_SUR back unchanged.
            ' Example: a row with ZAICHOKU_FL '2' keeps its value, while a qualifying row whose
            ' R31 slips hold 5 and 3 gets 8.
            wSql.AppendLine(" UPDATE WLZ21_SONEKI_2")
            wSql.AppendLine(" SET")
            wSql.AppendLine(" NYUSYU_SUR")
            wSql.AppendLine(" =ISNULL((")
            wSql.AppendLine(" SELECT SUM(R31.SUR) AS PRD_SUR")
            wSql.AppendLine(" FROM R31_SOUKO_HIN AS R31")
            wSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
            wSql.AppendLine(" R31.HIN_CD = M52.HIN_CD AND ")
            wSql.AppendLine(" R31.KAISYA_CD = M52.KAISYA_CD")
            wSql.AppendLine(" WHERE")
            ' Both period bounds are inclusive and are spliced in as quoted literals.
            wSql.AppendLine(" R31.DEN_YMD >= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFr) & "'" & "AND R31.DEN_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) & "'" & " AND")
            wSql.AppendLine(" R31.DENKU_CD IN ('711' , '712' , '713') AND ")
            ' Although M52 is LEFT JOINed, this test in WHERE drops R31 rows whose item has no M52
            ' entry, so only items marked with ZAIKO_YOUHI '1' contribute.
            wSql.AppendLine(" M52.ZAIKO_YOUHI = '1' AND")
            wSql.AppendLine(" R31.KAISYA_CD = WLZ21_SONEKI_2.KAISYA_CD AND")
            wSql.AppendLine(" R31.HIN_CD = WLZ21_SONEKI_2.HIN_CD AND")
            wSql.AppendLine(" WLZ21_SONEKI_2.ZAICHOKU_FL = '1' AND")
            wSql.AppendLine(" WLZ21_SONEKI_2.DATA_FL = '0' AND")
            wSql.AppendLine(" WLZ21_SONEKI_2.TANID = '" & FncSqlStr(gstrTanmatu) & "' AND")
            wSql.AppendLine(" WLZ21_SONEKI_2.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "'")
            ' Company and item are already pinned to the outer row, so grouping by them gives at
            ' most one row, as a scalar subquery in SET requires.
            wSql.AppendLine(" GROUP BY R31.KAISYA_CD,R31.HIN_CD),NYUSYU_SUR)")

            ' A nonzero return from RunSql is treated as failure and leaves the -255 result with
            ' this message.
            iRet = gcnnMain.RunSql(wSql.ToString, 0)
            If iRet <> 0 Then
                PO_ErrMsg = "商品損益ワーク入出庫生産数量の更新に失敗しました。"
                GoTo ExitFunction
            End If

            FncUpdate_WLZ21_SONEKI_2_NyuSyu_Sur = 0

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this method, so the message adds the module type and
            ' method name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType().ToString() & vbCrLf & st.GetMethod().Name

        End Try

ExitFunction:

    End Function

    '================================================
    ' 処 理 名 : 商品損益ワーク入出庫金額計数を更新
    '================================================
    Private Function FncUpdate_WLZ21_SONEKI_2_NyuSyu_Kin(ByRef PO_ErrMsg As String) As Integer
        Dim wSql As StringBuilder = New StringBuilder()
        Dim iRet As Integer

        FncUpdate_WLZ21_SONEKI_2_NyuSyu_Kin = -255

        Try
            PO_ErrMsg = ""

            wSql.Length = 0
            wSql.AppendLine(" UPDATE WLZ21_SONEKI_2")
            wSql.AppendLine(" SET")
            wSql.AppendLine(" NYUSYU_KIN")
            wSql.AppendLine(" =ISNULL((")
            ' Sums R31.ZEIOFF instead of SUR but keeps the same slip classes, period, item test
            ' and outer-row filters as the quantity update, so both columns are built from the
            ' same R31 rows.
            wSql.AppendLine(" SELECT SUM(R31.ZEIOFF) AS ZEIOFF")
            wSql.AppendLine(" FROM R31_SOUKO_HIN AS R31")
            wSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
            wSql.AppendLine(" R31.HIN_CD = M52.HIN_CD AND ")
            wSql.AppendLine(" R31.KAISYA_CD = M52.KAISYA_CD")
            wSql.AppendLine(" WHERE")
            wSql.AppendLine(" R31.DEN_YMD >= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFr) & "'" & "AND R31.DEN_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) & "'" & " AND")
            wSql.AppendLine(" R31.DENKU_CD IN ('711' , '712' , '713') AND ")
            wSql.AppendLine(" M52.ZAIKO_YOUHI = '1' AND")
            wSql.AppendLine(" R31.KAISYA_CD = WLZ21_SONEKI_2.KAISYA_CD AND")
            wSql.AppendLine(" R31.HIN_CD = WLZ21_SONEKI_2.HIN_CD AND")
            wSql.AppendLine(" WLZ21_SONEKI_2.ZAICHOKU_FL = '1' AND")
            wSql.AppendLine(" WLZ21_SONEKI_2.DATA_FL = '0' AND")
            wSql.AppendLine(" WLZ21_SONEKI_2.TANID = '" & FncSqlStr(gstrTanmatu) & "' AND")
            wSql.AppendLine(" WLZ21_SONEKI_2.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "'")
            ' ISNULL keeps the current NYUSYU_KIN for rows that fail any filter or have no
            ' matching slips.
            wSql.AppendLine(" GROUP BY R31.KAISYA_CD,R31.HIN_CD),NYUSYU_KIN)")

            iRet = gcnnMain.RunSql(wSql.ToString, 0)
            If iRet <> 0 Then
                PO_ErrMsg = "商品損益ワーク入出庫生産金額の更新に失敗しました。"
                GoTo ExitFunction
            End If

            FncUpdate_WLZ21_SONEKI_2_NyuSyu_Kin = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType().ToString() & vbCrLf & st.GetMethod().Name

        End Try

ExitFunction:

    End Function

    '================================================
    ' 処 理 名 : 商品損益ワーク生産数量(部材)計数を更新
    '================================================
    Private Function FncUpdate_WLZ21_SONEKI_2_PrdBuzai_SurKin(ByRef PO_ErrMsg As String) As Integer
        Dim wSql As StringBuilder = New StringBuilder()
        Dim iRet As Integer

        FncUpdate_WLZ21_SONEKI_2_PrdBuzai_SurKin = -255

        Try
            PO_ErrMsg = ""

            '商品損益ワーク生産数量（部材）計数更新
            For C = 0 To 1

                For I = 0 To 2
                    ' The builder is shared by all passes, so it is emptied here to keep earlier
                    ' statement text out of this one.
                    wSql.Length = 0
                    wSql.AppendLine(" UPDATE WLZ21_SONEKI_2")

                    ' The grouped component total is negated and added, so consumed components
                    ' lower the work row: a PRD_SUR of 100 with components summing to 30 becomes
                    ' 70. The value accumulates, so a second run on the same work data subtracts
                    ' again.
                    If C = 0 Then
                        ' 数量加算部分
                        wSql.AppendLine(" SET PRD_SUR =WK.PRD_SUR + ISNULL(PRD_DATA.PRD_SUR * -1,WK.PRD_SUR)")
                    Else
                        '金額加算部分
                        wSql.AppendLine(" SET PRD_KIN =WK.PRD_KIN + ISNULL(PRD_DATA.PRD_KIN * -1,WK.PRD_KIN)")
                    End If

                    wSql.AppendLine(" FROM")
                    wSql.AppendLine(" WLZ21_SONEKI_2 AS WK")
                    wSql.AppendLine("  INNER JOIN(")

                    If C = 0 Then
                        '数量表示
                        wSql.AppendLine(" SELECT D62.HIN_CD,SUM(D62.SUR) AS PRD_SUR")
                    Else
                        '金額表示
                        wSql.AppendLine(" SELECT D62.HIN_CD,SUM(D62.KIN) AS PRD_KIN")
                    End If

                    ' Detail rows are tied to their header by company and data number. Only
                    ' headers with PRD_STATE other than 0 and START_YMD inside the period count.
                    wSql.AppendLine(" FROM D62_PRD_BD AS D62")
                    wSql.AppendLine(" LEFT JOIN D61_PRD_HD AS D61 ON")
                    wSql.AppendLine(" D61.KAISYA_CD=D62.KAISYA_CD AND")
                    wSql.AppendLine(" D61.DATA_NO = D62.DATA_NO")
                    wSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
                    wSql.AppendLine(" D62.HIN_CD= M52.HIN_CD AND")
                    wSql.AppendLine(" D62.KAISYA_CD= M52.KAISYA_CD")
                    wSql.AppendLine(" WHERE")
                    wSql.AppendLine(" D61.PRD_STATE <> 0 AND ")
                    wSql.AppendLine(" D61.START_YMD >= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFr) & "'" & "AND D61.START_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) & "'" & " AND")
                    ' Detail rows with an empty item code are left out of every group.
                    wSql.AppendLine(" D62.HIN_CD <> '' AND")

                    ' The groups split rows by the item's ZAIKO_YOUHI and the detail's warehouse
                    ' code. I = 0 takes items marked '1' with a warehouse, I = 1 takes items
                    ' marked '1' with an empty warehouse, and I = 2 takes items marked '0'
                    ' whatever their warehouse.
                    If I = 0 Then
                        ' 当月集計分(商品マスタ在庫あり)
                        wSql.AppendLine("  M52.ZAIKO_YOUHI = '1' AND")
                        wSql.AppendLine("  D62.SOUKO_CD <> '' ")
                    ElseIf I = 1 Then
                        ' 当月集計分(商品マスタ在庫なし)
                        wSql.AppendLine("  M52.ZAIKO_YOUHI = '1' AND")
                        wSql.AppendLine("  D62.SOUKO_CD = '' ")
                    Else
                        ' 当月対象外集計分
                        wSql.AppendLine("  M52.ZAIKO_YOUHI = '0' ")
                    End If
                    ' The derived table has one total per item code and is joined to the work rows
                    ' by item code alone.
                    wSql.AppendLine("  GROUP BY D62.HIN_CD) AS PRD_DATA ON")
                    wSql.AppendLine("  WK.HIN_CD=PRD_DATA.HIN_CD ")
                    wSql.AppendLine("  WHERE")
                    ' Group 0 updates work rows with DATA_FL '0' and ZAICHOKU_FL '1'. Groups 1 and
                    ' 2 both update rows with DATA_FL 'A' and ZAICHOKU_FL '2', each pass adding
                    ' its own total.
                    If I = 0 Then
                        '当月集計分
                        wSql.AppendLine(" WK.DATA_FL='0' AND ZAICHOKU_FL= '1' AND")
                    Else
                        '当月集計分対象外
                        wSql.AppendLine(" WK.DATA_FL='A' AND ZAICHOKU_FL= '2' AND")
                    End If
                    wSql.AppendLine(" WK.TANID = '" & FncSqlStr(gstrTanmatu) & "' AND")
                    wSql.AppendLine(" WK.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "'")
                    ' The INNER JOIN already limits the update to items that have a total, so work
                    ' rows without production data keep their values.
                    wSql.AppendLine("  AND WK.HIN_CD=PRD_DATA.HIN_CD")

                    iRet = gcnnMain.RunSql(wSql.ToString, 0)
                    If iRet <> 0 Then
                        ' The message names quantity or amount according to C, so the caller can
                        ' tell which column failed.
                        If C = 0 Then
                            PO_ErrMsg = "商品損益ワーク生産数量（部材）の更新に失敗しました。"
                        Else
                            PO_ErrMsg = "商品損益ワーク生産金額（部材）の更新に失敗しました。"
                        End If

                        GoTo ExitFunction
                    End If
                Next I
            Next C

            FncUpdate_WLZ21_SONEKI_2_PrdBuzai_SurKin = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType().ToString() & vbCrLf & st.GetMethod().Name

        End Try

ExitFunction:

    End Function

    '================================================
    ' 処 理 名 : 商品損益ワーク生産数量(完成品)計数を更新
    '================================================
    Private Function FncUpdate_WLZ21_SONEKI_2_PrdKansei_SurKin(ByRef PO_ErrMsg As String) As Integer
        Dim wSql As StringBuilder = New StringBuilder()
        Dim iRet As Integer

        FncUpdate_WLZ21_SONEKI_2_PrdKansei_SurKin = -255

        Try
            PO_ErrMsg = ""

            '商品損益ワーク生産数量（完成品）計数更新
            For C = 0 To 1
                For I = 0 To 2
                    wSql.Length = 0
                    wSql.AppendLine(" UPDATE WLZ21_SONEKI_2")

                    ' Finished-product totals are added rather than negated, so produced items
                    ' raise the work row: a PRD_SUR of 100 plus a finished total of 40 gives 140.
                    ' As in the component update, the value accumulates on each run.
                    If C = 0 Then
                        ' 数量加算部分
                        wSql.AppendLine(" SET PRD_SUR =WK.PRD_SUR + ISNULL(PRD_DATA.PRD_SUR,WK.PRD_SUR)")
                    Else
                        '金額加算部分
                        wSql.AppendLine(" SET PRD_KIN =WK.PRD_KIN + ISNULL(PRD_DATA.PRD_KIN,WK.PRD_KIN)")
                    End If

                    wSql.AppendLine(" FROM")
                    wSql.AppendLine(" WLZ21_SONEKI_2 AS WK")
                    wSql.AppendLine("  INNER JOIN(")

                    If C = 0 Then
                        ' 数量表示
                        wSql.AppendLine(" SELECT D61.KANSEIHIN_CD ,SUM(D61.SUR) AS PRD_SUR")
                    Else
                        ' 金額表示
                        wSql.AppendLine(" SELECT D61.KANSEIHIN_CD,SUM(D61.KIN) AS PRD_KIN")
                    End If

                    ' Totals come from the header table alone, keyed by KANSEIHIN_CD. The item
                    ' test uses the finished product's own M52 row.
                    wSql.AppendLine("  FROM D61_PRD_HD AS D61")
                    wSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
                    wSql.AppendLine(" D61.KANSEIHIN_CD= M52.HIN_CD AND")
                    wSql.AppendLine(" D61.KAISYA_CD= M52.KAISYA_CD")
                    wSql.AppendLine(" WHERE")
                    '完成品資材を計算
                    wSql.AppendLine(" D61.PRD_STATE = 2 AND ")

                    ' Only headers with PRD_STATE = 2 whose END_YMD lies in the period count,
                    ' whereas the component update uses START_YMD and any nonzero state.
                    wSql.AppendLine(" D61.END_YMD >= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFr) & "'" & "AND D61.END_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) & "'" & " AND")
                    wSql.AppendLine(" D61.KANSEIHIN_CD <> '' AND")

                    ' The three groups split rows the same way as in the component update, but
                    ' here the test uses the header's warehouse code.
                    If I = 0 Then
                        ' 当月集計分(商品マスタ在庫あり)
                        wSql.AppendLine("  M52.ZAIKO_YOUHI = '1' AND")
                        wSql.AppendLine("  D61.SOUKO_CD <> '' ")
                    ElseIf I = 1 Then
                        ' 当月集計分(商品マスタ在庫なし)
                        wSql.AppendLine("  M52.ZAIKO_YOUHI = '1' AND")
                        wSql.AppendLine("  D61.SOUKO_CD = '' ")
                    Else
                        ' 当月対象外集計分
                        wSql.AppendLine("  M52.ZAIKO_YOUHI = '0' ")
                    End If

                    wSql.AppendLine("  GROUP BY D61.KANSEIHIN_CD) AS PRD_DATA ON")
                    ' Work rows match when HIN_CD equals the finished product code.
                    wSql.AppendLine("  WK.HIN_CD=PRD_DATA.KANSEIHIN_CD ")
                    wSql.AppendLine("  WHERE")

                    ' Groups 1 and 2 both add into the DATA_FL 'A' rows, as in the component
                    ' update.
                    If I = 0 Then
                        '当月集計分
                        wSql.AppendLine(" WK.DATA_FL='0' AND ZAICHOKU_FL= '1' AND")
                    Else
                        '当月集計分対象外
                        wSql.AppendLine(" WK.DATA_FL='A' AND ZAICHOKU_FL= '2' AND")
                    End If
                    wSql.AppendLine(" WK.TANID = '" & FncSqlStr(gstrTanmatu) & "' AND")
                    wSql.AppendLine(" WK.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "'")
                    wSql.AppendLine("  AND WK.HIN_CD=PRD_DATA.KANSEIHIN_CD")
                    iRet = gcnnMain.RunSql(wSql.ToString, 0)
                    If iRet <> 0 Then

                        If C = 0 Then
                            PO_ErrMsg = "商品損益ワーク生産数量（完成品）の更新に失敗しました。"
                        Else
                            PO_ErrMsg = "商品損益ワーク生産金額（完成品）の更新に失敗しました。"
                        End If

                        GoTo ExitFunction
                    End If

                Next I

            Next C

            FncUpdate_WLZ21_SONEKI_2_PrdKansei_SurKin = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType().ToString() & vbCrLf & st.GetMethod().Name

        End Try

ExitFunction:

    End Function

    '================================================
    ' 処 理 名 : 商品損益ワーク在庫数量データを更新
    '================================================
    Private Function FncUpdate_WLZ21_SONEKI_Zaiko_Sur(ByRef PO_ErrMsg As String) As Integer
        Dim wSql As StringBuilder = New StringBuilder()
        Dim iRet As Integer

        FncUpdate_WLZ21_SONEKI_Zaiko_Sur = -255

        Try
            PO_ErrMsg = ""

            '商品損益ワーク在庫数量データ更新データ
            wSql.Length = 0
            ' Both balances are rebuilt from ST_KAZN_SUR plus the accumulated figures, overwriting
            ' the old values, so a rerun gives the same result while the inputs are unchanged.
            ' Example: an ST_KAZN_SUR of 50 and a KON_ZAN_SUR_KEI of -10 give a KON_ZAN_SUR of 40.
            wSql.AppendLine(" UPDATE WLZ21_SONEKI")
            wSql.AppendLine(" SET")
            wSql.AppendLine(" ZEN_ZAN_SUR =(ST_KAZN_SUR+ZEN_ZAN_SUR_KEI),  ")
            wSql.AppendLine(" KON_ZAN_SUR =(ST_KAZN_SUR+KON_ZAN_SUR_KEI)")
            wSql.AppendLine(" FROM WLZ21_SONEKI AS WK ")
            wSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
            wSql.AppendLine(" WK.HIN_CD = M52.HIN_CD AND")
            wSql.AppendLine(" WK.KAISYA_CD = M52.KAISYA_CD")
            wSql.AppendLine(" WHERE")
            ' Testing ZAIKO_YOUHI in WHERE skips work rows whose item has no M52 row, despite the
            ' LEFT JOIN.
            wSql.AppendLine(" M52.ZAIKO_YOUHI = 1 AND")
            wSql.AppendLine(" WK.TANID = '" & FncSqlStr(gstrTanmatu) & "' AND")
            wSql.AppendLine(" WK.KAISYA_CD ='" & FncSqlStr(CompanyCode) & "'")


            iRet = gcnnMain.RunSql(wSql.ToString, 0)
            If iRet <> 0 Then
                PO_ErrMsg = "商品損益ワーク在庫数量データの更新に失敗しました。"
                GoTo ExitFunction
            End If

            FncUpdate_WLZ21_SONEKI_Zaiko_Sur = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType().ToString() & vbCrLf & st.GetMethod().Name

        End Try

ExitFunction:

    End Function

    '================================================
    ' 処 理 名 : 商品損益ワーク在庫金額データを在庫金額に更新
    '================================================
    Private Function FncUpdate_WLZ21_SONEKI_Zaiko_Kin(ByRef PO_ErrMsg As String) As Integer
        Dim wSql As StringBuilder = New StringBuilder()
        Dim iRet As Integer

        FncUpdate_WLZ21_SONEKI_Zaiko_Kin = -255

        Try
            PO_ErrMsg = ""

            '商品損益ワーク在庫金額データ更新データ
            wSql.Length = 0

            wSql.AppendLine(" UPDATE WLZ21_SONEKI")
            wSql.AppendLine(" SET")
            wSql.AppendLine(" ZEN_ZAN_KIN = (")
            ' The branch depends on the label written by FncUpdate_WLZ21_SONEKI_Tana_Hou with
            ' PI_WK = 1. Only warehouse moving average adds the start amount: an ST_KAZN_KIN_NUKI
            ' of 1000 and a ZEN_ZAN_KIN_KEI of 200 give 1200, while any other label, or NULL,
            ' gives 200.
            wSql.AppendLine(" CASE WHEN TANA_HOU_NM = '倉庫移動平均' THEN  ")
            wSql.AppendLine(" (WK.ST_KAZN_KIN_NUKI + WK.ZEN_ZAN_KIN_KEI) ")
            wSql.AppendLine(" ELSE ")
            wSql.AppendLine(" WK.ZEN_ZAN_KIN_KEI ")
            wSql.AppendLine(" END ) , ")
            ' The current balance follows the same rule, using KON_ZAN_KIN_KEI.
            wSql.AppendLine(" KON_ZAN_KIN = (")
            wSql.AppendLine(" CASE WHEN TANA_HOU_NM = '倉庫移動平均' THEN ")
            wSql.AppendLine(" (WK.ST_KAZN_KIN_NUKI + WK.KON_ZAN_KIN_KEI) ")
            wSql.AppendLine(" ELSE ")
            wSql.AppendLine(" WK.KON_ZAN_KIN_KEI  ")
            wSql.AppendLine(" END ) ")
            wSql.AppendLine(" FROM ")
            wSql.AppendLine(" WLZ21_SONEKI AS WK ")
            wSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            wSql.AppendLine(" WK.HIN_CD=M52.HIN_CD AND ")
            wSql.AppendLine(" WK.KAISYA_CD= M52.KAISYA_CD ")
            wSql.AppendLine(" WHERE ")
            ' Uses the same item, terminal and company filter as the quantity balance update, so
            ' both balances cover the same rows.
            wSql.AppendLine(" M52.ZAIKO_YOUHI = 1 AND")
            wSql.AppendLine(" WK.TANID = '" & FncSqlStr(gstrTanmatu) & "' AND ")

            wSql.AppendLine(" WK.KAISYA_CD ='" & FncSqlStr(CompanyCode) & "' ")

            iRet = gcnnMain.RunSql(wSql.ToString, 0)
            If iRet <> 0 Then
                PO_ErrMsg = "商品損益ワーク在庫金額データの更新に失敗しました。"
                GoTo ExitFunction
            End If

            FncUpdate_WLZ21_SONEKI_Zaiko_Kin = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType().ToString() & vbCrLf & st.GetMethod().Name

        End Try

ExitFunction:

    End Function

    '================================================
    ' 処 理 名 : 商品損益ワーク棚卸評価法を更新
    '================================================
    Private Function FncUpdate_WLZ21_SONEKI_Tana_Hou(PI_WK As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim wSql As StringBuilder = New StringBuilder()
        Dim iRet As Integer

        FncUpdate_WLZ21_SONEKI_Tana_Hou = -255

        Try
            PO_ErrMsg = ""

            wSql.Length = 0

            ' PI_WK = 1 targets WLZ21_SONEKI, and any other value targets WLZ21_SONEKI_2. The
            ' correlated references below must name the same table as this UPDATE.
            If PI_WK = 1 Then
                wSql.AppendLine(" UPDATE WLZ21_SONEKI")
            Else
                wSql.AppendLine(" UPDATE WLZ21_SONEKI_2")
            End If

            wSql.AppendLine(" SET")
            wSql.AppendLine(" TANA_HOU_NM")
            ' A row whose item has no M52 match gets NULL. 'なし' is only
            ' given to a TANA_HOU code not listed below.
            wSql.AppendLine(" =(")
            ' The scalar subquery reads the outer row's M52 entry by company and item.
            wSql.AppendLine(" SELECT")
            '0:標準原価
            '1:最終仕入
            '2:移動平均
            '12:倉庫移動平均
            wSql.AppendLine(" CASE TANA_HOU")
            wSql.AppendLine(" WHEN 0 THEN '標準原価'")
            wSql.AppendLine(" WHEN 1 THEN '最終仕入'")
            wSql.AppendLine(" WHEN 2 THEN '移動平均'")
            wSql.AppendLine(" WHEN 12 THEN '倉庫移動平均'")
            wSql.AppendLine(" ELSE 'なし' END AS TANA_HOU_NM")
            wSql.AppendLine(" FROM M52_HIN AS M52")
            wSql.AppendLine(" WHERE")
            If PI_WK = 1 Then
                wSql.AppendLine(" M52.KAISYA_CD = WLZ21_SONEKI.KAISYA_CD AND")
                wSql.AppendLine(" M52.HIN_CD = WLZ21_SONEKI.HIN_CD AND")
                ' This line also closes the subquery's parenthesis, before the outer WHERE that
                ' limits the update to this terminal and company.
                wSql.AppendLine(" WLZ21_SONEKI.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "')")
                wSql.AppendLine(" WHERE")
                wSql.AppendLine(" WLZ21_SONEKI.TANID = '" & FncSqlStr(gstrTanmatu) & "' AND WLZ21_SONEKI.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "' ")
            Else
                wSql.AppendLine(" M52.KAISYA_CD = WLZ21_SONEKI_2.KAISYA_CD AND")
                wSql.AppendLine(" M52.HIN_CD = WLZ21_SONEKI_2.HIN_CD AND")
                wSql.AppendLine(" WLZ21_SONEKI_2.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "')")
                wSql.AppendLine(" WHERE")
                wSql.AppendLine(" WLZ21_SONEKI_2.TANID = '" & FncSqlStr(gstrTanmatu) & "' AND WLZ21_SONEKI_2.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "' ")
            End If

            iRet = gcnnMain.RunSql(wSql.ToString, 0)
            If iRet <> 0 Then
                PO_ErrMsg = "商品損益ワーク棚卸評価法の更新に失敗しました。"
                GoTo ExitFunction
            End If

            FncUpdate_WLZ21_SONEKI_Tana_Hou = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType().ToString() & vbCrLf & st.GetMethod().Name

        End Try

ExitFunction:

    End Function

    '================================================
    ' 処 理 名 : 商品損益ワーク最終仕入日を更新
    '================================================
    Private Function FncUpdate_WLZ21_SONEKI_LsrSirYmd_From(ByRef PO_ErrMsg As String) As Integer
        Dim wSql As StringBuilder = New StringBuilder()
        Dim iRet As Integer

        FncUpdate_WLZ21_SONEKI_LsrSirYmd_From = -255

        Try
            PO_ErrMsg = ""

            wSql.Length = 0

            ' Sets LSR_SIR_YMD_FROM to the latest qualifying purchase slip date for each work item
            ' valued by last purchase. Items with no qualifying slip keep their old value, because
            ' the INNER JOIN leaves them out.
            wSql.AppendLine("UPDATE WLZ21_SONEKI SET")
            wSql.AppendLine(" LSR_SIR_YMD_FROM = S1.MAX_SIR_YMD ")
            wSql.AppendLine("FROM")
            wSql.AppendLine(" WLZ21_SONEKI AS WK1 ")
            wSql.AppendLine(" INNER JOIN (")
            wSql.AppendLine("SELECT")
            wSql.AppendLine(" WK.HIN_CD,")
            wSql.AppendLine(" MAX(SH.DEN_YMD) AS MAX_SIR_YMD ")
            wSql.AppendLine("FROM")
            wSql.AppendLine(" D31_SIR_HD AS SH ")
            wSql.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            ' Only detail lines with TANKA_FL = 0 whose slip class has TANKA_UPD_FL = 1 count.
            wSql.AppendLine(" SB.TANKA_FL = 0 AND")
            wSql.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            wSql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            wSql.AppendLine(" DN.TANKA_UPD_FL = 1 AND")
            wSql.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            wSql.AppendLine(" INNER JOIN WLZ21_SONEKI AS WK ON ")
            ' Only items already labelled '最終仕入' by FncUpdate_WLZ21_SONEKI_Tana_Hou with PI_WK = 1
            ' are considered, so that update must run first.
            wSql.AppendLine(" WK.TANA_HOU_NM = '最終仕入' AND")
            wSql.AppendLine(" WK.TANID = '" & FncSqlStr(gstrTanmatu) & "' AND ")

            wSql.AppendLine(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
            wSql.AppendLine("WHERE")
            ' The cutoff is KikanFrZen, inclusive, and not the KikanFr or KikanTo bounds used by
            ' the other updates. Of two slips, one dated at the cutoff and one after it, only the
            ' first is taken.
            wSql.AppendLine(" SH.DEN_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFrZen) & "'" & " AND")
            wSql.AppendLine(" SH.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "' ")
            wSql.AppendLine("  ")
            ' Grouping by item gives one maximum date per item, so each work row joins at most
            ' once.
            wSql.AppendLine("GROUP BY WK.HIN_CD ")
            wSql.AppendLine("  ) AS S1 ON ")
            wSql.AppendLine(" S1.HIN_CD = WK1.HIN_CD ")
            wSql.AppendLine("WHERE ")
            ' The outer filter keeps the update to this terminal's and company's rows.
            wSql.AppendLine(" WK1.TANID = '" & FncSqlStr(gstrTanmatu) & "'" & " AND WK1.KAISYA_CD = '" & FncSqlStr(CompanyCode) & "' ")



            iRet = gcnnMain.RunSql(wSql.ToString, 0)
            If iRet <> 0 Then
                PO_ErrMsg = "商品損益ワーク最終仕入日更新に失敗しました。"
                GoTo ExitFunction
            End If

            FncUpdate_WLZ21_SONEKI_LsrSirYmd_From = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType().ToString() & vbCrLf & st.GetMethod().Name

        End Try

ExitFunction:

    End Function

End Module
