''' <summary>
''' Builds SQL text for an approval list, and for the approver and mail lookups that go with it,
''' from a shared filter held in m_Joken. Five builders each total one family of header and body
''' tables into a common core of columns. Each one marks whether the approver code sits in a first
''' or an end approver column, and reports related records in three relay-number columns.
''' MakeSqlRead then wraps one inner query as APR_DEN, can drop rows that have any nonzero relay
''' number, and applies the chosen sort. m_Joken and the company code gstrKaiCd must be set before
''' any builder runs, and no function here executes SQL.
''' </summary>
Module MDL_F81_001

    'メール機能クラス
    Public m_Joken As Joken = Nothing
    ''' <summary>
    ''' Shared module-level instance that starts as Nothing, so code that uses it must assign it
    ''' first.
    ''' </summary>
    Public m_Mail As FRM_F81_002.Mail = Nothing

    ''' <summary>
    ''' Picks the ORDER BY that MakeSqlRead emits. Each name lists its three leading keys in order:
    ''' Tan for TAN_CD, Ymd for DEN_YMD and Torihiki for TORIHIKI_CD. Value 0 is also what an
    ''' uninitialized Joken holds, so a fresh filter sorts by Tan_Ymd_Torihiki.
    ''' </summary>
    Public Enum enmSort
        Tan_Ymd_Torihiki = 0
        Ymd_Tan_Torihiki = 1
        Torihiki_Tan_Ymd = 2
    End Enum

    ''' <summary>
    ''' Filter and option set that the SQL builders read through m_Joken. As a Structure it is
    ''' copied on assignment, so edits to a copy do not reach m_Joken; assign the copy back to
    ''' change what the builders see. Before Initialize runs, its string fields are Nothing rather
    ''' than empty, and VB's &lt;&gt; "" comparison treats Nothing as empty, so the optional filters
    ''' stay off either way.
    ''' </summary>
    Public Structure Joken

        Public Approve_Applying As Boolean          '★_1 申請中表示
        Public Approve_Back As Boolean              '     差戻表示
        Public Approve_Approved As Boolean          '     承認済処理
        ''' <summary>
        ''' Compared for equality against the approver columns in every list builder. It is used
        ''' both in the WHERE that picks rows and in the CASE expressions that set MAIN_APPROVER and
        ''' SUB_APPROVER. An empty or Nothing value becomes the literal ''.
        ''' </summary>
        Public ApproverCd As String                 '     承認者
        ''' <summary>
        ''' When not empty, each list builder keeps only headers whose HD.TAN_CD equals this value.
        ''' </summary>
        Public TanCd As String                      '     担当者（未使用）
        ''' <summary>
        ''' Inclusive lower bound, inserted as a quoted literal into HD.DEN_YMD &gt;= '...'. When
        ''' empty, that side of the range is left open.
        ''' </summary>
        Public DenYmdFr As String                   '★_2 伝票年月日From
        Public DenYmdTo As String                   '★_2 伝票年月日To
        ''' <summary>
        ''' When not empty, each list builder keeps only headers whose APPROVAL_YMD equals this
        ''' value exactly.
        ''' </summary>
        Public ApprovalYmd As String                '     承認年月日（未使用）
        ''' <summary>
        ''' When True, each list builder also matches ApproverCd against the SUB approver columns
        ''' and computes SUB_APPROVER from them. When False, only the MAIN columns select rows and
        ''' SUB_APPROVER is the constant 0.
        ''' </summary>
        Public ApproverSub As Boolean               '     代理承認者を含む
        ''' <summary>
        ''' Read only by MakeSqlRead. False keeps only rows whose three relay numbers are all 0;
        ''' True skips that WHERE entirely.
        ''' </summary>
        Public Relayzumi As Boolean                 '     中継済を含む
        Public ApproveMail As Boolean               '     承認申請メール送信対象
        Public BackMail As Boolean                  '     承認差し戻しメール送信対象
        Public Sort As enmSort                      '     並び順

        ''' <summary>
        ''' Resets every field to an empty string, False or the first sort order. Call it before
        ''' filling a new filter so values from an earlier search do not carry into the next query.
        ''' </summary>
        Public Sub Initialize()
            Approve_Applying = False
            Approve_Back = False
            Approve_Approved = False
            ApproverCd = ""
            TanCd = ""
            DenYmdFr = ""
            DenYmdTo = ""
            ApprovalYmd = ""
            ApproverSub = False
            Relayzumi = False
            ApproveMail = False
            BackMail = False
            Sort = enmSort.Tan_Ymd_Torihiki
        End Sub
    End Structure

    'SQL文字列リテラル用に単一引用符をエスケープする
    Private Function EscapeSql(ByVal PI_Value As String) As String
        ' Doubling single quotes keeps the value inside its '...' literal, so ab'c becomes ab''c.
        ' Nothing is returned unchanged, and concatenating it into the SQL yields an empty literal
        ' ''.
        If PI_Value Is Nothing Then Return PI_Value
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Wraps PI_SQL, such as one of the MakeSql_* results, as the derived table APR_DEN, then adds
    ''' the relay filter and sort from m_Joken. The inner query must expose RelayDataNo,
    ''' Htu_RelayDataNo, Sir_RelayDataNo, TAN_CD, DEN_YMD, TORIHIKI_CD and DATA_NO, and each of the
    ''' five list builders supplies all of them. DISTINCT * folds identical rows into one, such as
    ''' the repeats a builder's LEFT JOIN produces when several related rows carry the same key.
    ''' </summary>
    Public Function MakeSqlRead(ByVal PI_SQL As String) As String
        Dim StrSQL As New System.Text.StringBuilder

        StrSQL.Length = 0
        StrSQL.AppendLine("SELECT DISTINCT * FROM (  ")
        StrSQL.AppendLine(PI_SQL & "")
        StrSQL.AppendLine(") AS APR_DEN  ")
        ' With Relayzumi False, a row survives only if all three relay columns are 0, which the
        ' builders produce through ISNULL when the related LEFT JOIN finds nothing. A MakeSql_Jyu
        ' row with a D21 match carries that JDATA_NO in Htu_RelayDataNo and is dropped unless the
        ' number is 0. MakeSql_Sir rows carry three literal zeros and always pass.
        If m_Joken.Relayzumi = False Then
            StrSQL.AppendLine("WHERE  ")
            StrSQL.AppendLine("APR_DEN.RelayDataNo=0   ")
            StrSQL.AppendLine("AND   ")
            StrSQL.AppendLine("APR_DEN.Htu_RelayDataNo=0   ")
            StrSQL.AppendLine("AND   ")
            StrSQL.AppendLine("APR_DEN.Sir_RelayDataNo=0   ")
        End If
        ' DATA_NO ends each of the three orders, so rows that are equal on the three leading keys
        ' still come back in a fixed order.
        StrSQL.AppendLine(" ORDER BY ")
        Select Case m_Joken.Sort
            Case enmSort.Tan_Ymd_Torihiki
                StrSQL.AppendLine(" APR_DEN.TAN_CD, APR_DEN.DEN_YMD, APR_DEN.TORIHIKI_CD, APR_DEN.DATA_NO ")
            Case enmSort.Ymd_Tan_Torihiki
                StrSQL.AppendLine(" APR_DEN.DEN_YMD, APR_DEN.TAN_CD, APR_DEN.TORIHIKI_CD, APR_DEN.DATA_NO ")
            Case enmSort.Torihiki_Tan_Ymd
                StrSQL.AppendLine(" APR_DEN.TORIHIKI_CD, APR_DEN.TAN_CD, APR_DEN.DEN_YMD, APR_DEN.DATA_NO ")
        End Select

        Return StrSQL.ToString
    End Function


    ''' <summary>
    ''' Builds the Mit query in two layers. Subquery S1 applies the m_Joken and company filters to
    ''' D01_MIT_HD and sums its D02_MIT_BD rows per header. The outer query then attaches the
    ''' MIT_-prefixed M29_TANTO columns under shared aliases such as FIRST_APPROVER_MAIN, and keeps
    ''' only records whose approver columns hold ApproverCd. MakeSqlRead reads several of these
    ''' aliases, so renaming one breaks its relay filter or sort.
    ''' </summary>
    Public Function MakeSql_Mit() As String

        Dim StrSQL As New System.Text.StringBuilder

        StrSQL.Length = 0
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("S1.DATA_NO, ")
        StrSQL.AppendLine("S1.APPROVAL_FL, ")
        StrSQL.AppendLine("S1.APPROVER_CD, ")
        StrSQL.AppendLine("S1.TAN_CD, ")
        StrSQL.AppendLine("S1.DEN_NO, ")
        StrSQL.AppendLine("S1.DEN_YMD, ")
        StrSQL.AppendLine("S1.TOKSK_CD AS TORIHIKI_CD, ")
        StrSQL.AppendLine("S1.TOKSK_NM1 AS TORIHIKI_NM, ")
        StrSQL.AppendLine("S1.APPROVAL_YMD, ")
        StrSQL.AppendLine("S1.DENHA_FL, ")
        StrSQL.AppendLine("S1.CNTER, ")
        StrSQL.AppendLine("S1.ZEIOFF, ")
        StrSQL.AppendLine("S1.GEN_ZEIOFF, ")
        StrSQL.AppendLine("S1.ARARI, ")
        ' CASE takes the first branch that matches. If ApproverCd is both MIT_FIRST_APPROVER_MAIN
        ' and MIT_END_APPROVER_MAIN, MAIN_APPROVER is 1, not 2. A value of 0 means the code is in
        ' neither main column.
        StrSQL.AppendLine("CASE WHEN M29.MIT_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
        StrSQL.AppendLine("     WHEN M29.MIT_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
        StrSQL.AppendLine("     ELSE 0 ")
        StrSQL.AppendLine("     END AS MAIN_APPROVER, ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine("CASE WHEN M29.MIT_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
            StrSQL.AppendLine("     WHEN M29.MIT_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
            StrSQL.AppendLine("     ELSE 0 ")
            StrSQL.AppendLine("     END AS SUB_APPROVER, ")
        Else
            ' The column is still emitted with value 0, so the result has the same columns whether
            ' or not ApproverSub is set.
            StrSQL.AppendLine("0 AS  SUB_APPROVER, ")
        End If
        StrSQL.AppendLine("M29.TAN_NM, ")
        StrSQL.AppendLine("M29.MIT_NOT_APPROVAL_FL AS NOT_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.MIT_NOT_APPROVAL_KIN AS NOT_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.MIT_FIRST_APPROVAL_FL AS FIRST_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.MIT_FIRST_APPROVAL_KIN AS FIRST_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.MIT_FIRST_APPROVER_MAIN AS FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.MIT_FIRST_APPROVER_SUB AS FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("M29.MIT_END_APPROVAL_FL AS END_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.MIT_END_APPROVAL_KIN AS END_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.MIT_END_APPROVER_MAIN AS END_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.MIT_END_APPROVER_SUB AS END_APPROVER_SUB, ")
        ' ISNULL turns a missing D06_JYU_HD match into 0, which MakeSqlRead treats as not relayed.
        ' The other two relay columns are fixed at 0 for this source.
        StrSQL.AppendLine("ISNULL(D06.MDATA_NO,0) AS RelayDataNo, ")
        StrSQL.AppendLine("0 AS Htu_RelayDataNo, ")
        StrSQL.AppendLine("0 AS Sir_RelayDataNo ")
        StrSQL.AppendLine("FROM ( ")
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("HD.MDATA_NO AS DATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.MIT_NO AS DEN_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.TOKSK_CD, ")
        StrSQL.AppendLine("HD.TOKSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.DENHA_FL, ")
        StrSQL.AppendLine("HD.CNTER, ")
        StrSQL.AppendLine("SUM(BD.ZEIOFF) AS ZEIOFF, ")
        StrSQL.AppendLine("SUM(BD.GEN_ZEIOFF) AS GEN_ZEIOFF, ")
        ' Example: body rows with ZEIOFF/GEN_ZEIOFF of 1000/700 and 500/300 give ZEIOFF 1500,
        ' GEN_ZEIOFF 1000 and ARARI 500, which equals the difference of the two sums.
        StrSQL.AppendLine("SUM(BD.ZEIOFF - BD.GEN_ZEIOFF) AS ARARI ")
        StrSQL.AppendLine("FROM D01_MIT_HD AS HD  ")
        ' Because this is an INNER JOIN, a header with no body row on the same MDATA_NO and
        ' KAISYA_CD is left out of the result entirely.
        StrSQL.AppendLine("INNER JOIN D02_MIT_BD AS BD ON ")
        StrSQL.AppendLine("HD.MDATA_NO = BD.MDATA_NO  AND  ")
        StrSQL.AppendLine("HD.KAISYA_CD = BD.KAISYA_CD   ")
        StrSQL.AppendLine("WHERE  ")
        ' Each optional condition ends with AND, and the company condition always comes last
        ' without one, so any mix of filters forms a valid WHERE. Both date bounds are inclusive:
        ' with DenYmdFr set and DenYmdTo empty, only DEN_YMD >= DenYmdFr applies.
        If m_Joken.DenYmdFr <> "" Then StrSQL.AppendLine("HD.DEN_YMD >='" & EscapeSql(m_Joken.DenYmdFr) & "' AND ")
        If m_Joken.DenYmdTo <> "" Then StrSQL.AppendLine("HD.DEN_YMD <='" & EscapeSql(m_Joken.DenYmdTo) & "' AND ")
        If m_Joken.TanCd <> "" Then StrSQL.AppendLine("HD.TAN_CD ='" & EscapeSql(m_Joken.TanCd) & "' AND ")
        If m_Joken.ApprovalYmd <> "" Then StrSQL.AppendLine("HD.APPROVAL_YMD = '" & EscapeSql(m_Joken.ApprovalYmd) & "' AND  ")
        ' The concatenation renders as APPROVAL_FL <> 0, which excludes headers whose flag is 0.
        StrSQL.AppendLine("HD.APPROVAL_FL <> " & 0 & " AND ")
        StrSQL.AppendLine("HD.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")

        ' This list must name every non-aggregated header column selected in S1. Adding a header
        ' column above means adding it here too, or the database rejects the query.
        StrSQL.AppendLine("GROUP BY  ")
        StrSQL.AppendLine("HD.MDATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.MIT_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.TOKSK_CD, ")
        StrSQL.AppendLine("HD.TOKSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.DENHA_FL, ")
        StrSQL.AppendLine("HD.CNTER ")
        StrSQL.AppendLine(") AS S1 ")
        ' M29 is a LEFT JOIN, but the outer WHERE tests M29 columns. An S1 row with no M29_TANTO
        ' match for its TAN_CD and company therefore fails every comparison and is dropped.
        StrSQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON  ")
        StrSQL.AppendLine("M29.TAN_CD = S1.TAN_CD AND ")
        StrSQL.AppendLine("M29.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")
        StrSQL.AppendLine("LEFT JOIN D06_JYU_HD AS D06 ON  ")
        StrSQL.AppendLine("D06.MDATA_NO = S1.DATA_NO AND ")
        StrSQL.AppendLine("D06.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")

        StrSQL.AppendLine("WHERE  ")
        StrSQL.AppendLine("(  ")
        StrSQL.AppendLine("M29.MIT_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
        StrSQL.AppendLine(" OR M29.MIT_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "'  ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine(" OR M29.MIT_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
            StrSQL.AppendLine(" OR M29.MIT_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "'   ")
        End If
        ' The parentheses keep the approver ORs from binding to the DENHA_FL test that follows.
        ' Without them, a row that matched only FIRST_APPROVER_MAIN would escape the flag test.
        StrSQL.AppendLine(" ) AND  ")
        StrSQL.AppendLine("(  ")
        ' Only DENHA_FL values 0 and 1 pass; any other value, and NULL, is excluded.
        StrSQL.AppendLine("  S1.DENHA_FL = 0 ")
        StrSQL.AppendLine("  OR S1.DENHA_FL = 1 ")
        StrSQL.AppendLine("  )")
        Return StrSQL.ToString

    End Function
    ''' <summary>
    ''' Same two-layer layout as MakeSql_Mit, built over D06_JYU_HD and D07_JYU_BD with the JYU_
    ''' approver columns. It has no DENHA_FL column or flag filter, so headers pass whatever their
    ''' flags. It is the only builder that fills all three relay columns, from D11_URI_HD,
    ''' D21_HTU_HD and D31_SIR_HD matched on JDATA_NO.
    ''' </summary>
    Public Function MakeSql_Jyu() As String

        Dim StrSQL As New System.Text.StringBuilder

        StrSQL.Length = 0
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("S1.DATA_NO, ")
        StrSQL.AppendLine("S1.APPROVAL_FL, ")
        StrSQL.AppendLine("S1.APPROVER_CD, ")
        StrSQL.AppendLine("S1.TAN_CD, ")
        StrSQL.AppendLine("S1.DEN_NO, ")
        StrSQL.AppendLine("S1.DEN_YMD, ")
        StrSQL.AppendLine("S1.TOKSK_CD AS TORIHIKI_CD, ")
        StrSQL.AppendLine("S1.TOKSK_NM1 AS TORIHIKI_NM, ")
        StrSQL.AppendLine("S1.APPROVAL_YMD, ")
        StrSQL.AppendLine("S1.CNTER, ")
        StrSQL.AppendLine("S1.ZEIOFF, ")
        StrSQL.AppendLine("S1.GEN_ZEIOFF, ")
        StrSQL.AppendLine("S1.ARARI, ")
        StrSQL.AppendLine("CASE WHEN M29.JYU_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
        StrSQL.AppendLine("     WHEN M29.JYU_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
        StrSQL.AppendLine("     ELSE 0 ")
        StrSQL.AppendLine("     END AS MAIN_APPROVER, ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine("CASE WHEN M29.JYU_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
            StrSQL.AppendLine("     WHEN M29.JYU_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
            StrSQL.AppendLine("     ELSE 0 ")
            StrSQL.AppendLine("     END AS SUB_APPROVER, ")
        Else
            StrSQL.AppendLine("0 AS  SUB_APPROVER, ")
        End If
        StrSQL.AppendLine("M29.TAN_NM, ")
        StrSQL.AppendLine("M29.JYU_NOT_APPROVAL_FL AS NOT_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.JYU_NOT_APPROVAL_KIN AS NOT_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.JYU_FIRST_APPROVAL_FL AS FIRST_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.JYU_FIRST_APPROVAL_KIN AS FIRST_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.JYU_FIRST_APPROVER_MAIN AS FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.JYU_FIRST_APPROVER_SUB AS FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("M29.JYU_END_APPROVAL_FL AS END_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.JYU_END_APPROVAL_KIN AS END_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.JYU_END_APPROVER_MAIN AS END_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.JYU_END_APPROVER_SUB AS END_APPROVER_SUB, ")
        ' Each relay column holds the matched JDATA_NO, or 0 when there is no match. If a related
        ' table has several rows for one JDATA_NO, the S1 row repeats once per combination with
        ' identical values, and DISTINCT in MakeSqlRead folds the repeats back into one.
        StrSQL.AppendLine("ISNULL(D11.JDATA_NO,0) AS RelayDataNo, ")
        StrSQL.AppendLine("ISNULL(D21.JDATA_NO,0) AS Htu_RelayDataNo, ")
        StrSQL.AppendLine("ISNULL(D31.JDATA_NO,0) AS Sir_RelayDataNo ")
        StrSQL.AppendLine("FROM ( ")
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("HD.JDATA_NO AS DATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.JYU_NO AS DEN_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.TOKSK_CD, ")
        StrSQL.AppendLine("HD.TOKSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.CNTER, ")
        StrSQL.AppendLine("SUM(BD.ZEIOFF) AS ZEIOFF, ")
        StrSQL.AppendLine("SUM(BD.GEN_ZEIOFF) AS GEN_ZEIOFF, ")
        StrSQL.AppendLine("SUM(BD.ZEIOFF - BD.GEN_ZEIOFF) AS ARARI ")
        StrSQL.AppendLine("FROM D06_JYU_HD AS HD  ")
        StrSQL.AppendLine("INNER JOIN D07_JYU_BD AS BD ON ")
        StrSQL.AppendLine("HD.JDATA_NO = BD.JDATA_NO  AND  ")
        StrSQL.AppendLine("HD.KAISYA_CD = BD.KAISYA_CD   ")
        StrSQL.AppendLine("WHERE  ")
        If m_Joken.DenYmdFr <> "" Then StrSQL.AppendLine("HD.DEN_YMD >='" & EscapeSql(m_Joken.DenYmdFr) & "' AND ")
        If m_Joken.DenYmdTo <> "" Then StrSQL.AppendLine("HD.DEN_YMD <='" & EscapeSql(m_Joken.DenYmdTo) & "' AND ")
        If m_Joken.TanCd <> "" Then StrSQL.AppendLine("HD.TAN_CD ='" & EscapeSql(m_Joken.TanCd) & "' AND ")
        If m_Joken.ApprovalYmd <> "" Then StrSQL.AppendLine("HD.APPROVAL_YMD = '" & EscapeSql(m_Joken.ApprovalYmd) & "' AND  ")
        StrSQL.AppendLine("HD.APPROVAL_FL <> " & 0 & " AND ")
        StrSQL.AppendLine("HD.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")

        StrSQL.AppendLine("GROUP BY  ")
        StrSQL.AppendLine("HD.JDATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.JYU_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.TOKSK_CD, ")
        StrSQL.AppendLine("HD.TOKSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.CNTER ")
        StrSQL.AppendLine(") AS S1 ")
        StrSQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON  ")
        StrSQL.AppendLine("M29.TAN_CD = S1.TAN_CD AND ")
        StrSQL.AppendLine("M29.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")
        StrSQL.AppendLine("LEFT JOIN D11_URI_HD AS D11 ON  ")
        StrSQL.AppendLine("D11.JDATA_NO = S1.DATA_NO AND ")
        StrSQL.AppendLine("D11.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")
        StrSQL.AppendLine("LEFT JOIN D21_HTU_HD AS D21 ON  ")
        StrSQL.AppendLine("D21.JDATA_NO = S1.DATA_NO AND ")
        StrSQL.AppendLine("D21.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")
        StrSQL.AppendLine("LEFT JOIN D31_SIR_HD AS D31 ON  ")
        StrSQL.AppendLine("D31.JDATA_NO = S1.DATA_NO AND ")
        StrSQL.AppendLine("D31.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")

        StrSQL.AppendLine("WHERE  ")
        StrSQL.AppendLine("(  ")
        StrSQL.AppendLine("M29.JYU_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
        StrSQL.AppendLine(" OR M29.JYU_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "'  ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine(" OR M29.JYU_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
            StrSQL.AppendLine(" OR M29.JYU_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "'   ")
        End If
        ' No flag condition follows, so the parenthesized approver match is the whole outer
        ' condition.
        StrSQL.AppendLine(" )  ")
        Return StrSQL.ToString

    End Function
    ''' <summary>
    ''' Same layout over D11_URI_HD and D12_URI_BD with the URI_ approver columns. Its header key is
    ''' DATA_NO itself rather than a renamed key, and it filters on DEN_FL being 0 or 1 where Mit
    ''' and Htu use DENHA_FL. Only Sir_RelayDataNo can be nonzero here.
    ''' </summary>
    Public Function MakeSql_Uri() As String

        Dim StrSQL As New System.Text.StringBuilder
        StrSQL.Length = 0
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("S1.DATA_NO, ")
        StrSQL.AppendLine("S1.APPROVAL_FL, ")
        StrSQL.AppendLine("S1.APPROVER_CD, ")
        StrSQL.AppendLine("S1.TAN_CD, ")
        StrSQL.AppendLine("S1.DEN_NO, ")
        StrSQL.AppendLine("S1.DEN_YMD, ")
        StrSQL.AppendLine("S1.TOKSK_CD AS TORIHIKI_CD, ")
        StrSQL.AppendLine("S1.TOKSK_NM1 AS TORIHIKI_NM, ")
        StrSQL.AppendLine("S1.APPROVAL_YMD, ")
        StrSQL.AppendLine("S1.DEN_FL, ")
        StrSQL.AppendLine("S1.CNTER, ")
        StrSQL.AppendLine("S1.ZEIOFF, ")
        StrSQL.AppendLine("S1.GEN_ZEIOFF, ")
        StrSQL.AppendLine("S1.ARARI, ")
        StrSQL.AppendLine("CASE WHEN M29.URI_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
        StrSQL.AppendLine("     WHEN M29.URI_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
        StrSQL.AppendLine("     ELSE 0 ")
        StrSQL.AppendLine("     END AS MAIN_APPROVER, ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine("CASE WHEN M29.URI_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
            StrSQL.AppendLine("     WHEN M29.URI_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
            StrSQL.AppendLine("     ELSE 0 ")
            StrSQL.AppendLine("     END AS SUB_APPROVER, ")
        Else
            StrSQL.AppendLine("0 AS  SUB_APPROVER, ")
        End If
        StrSQL.AppendLine("M29.TAN_NM, ")
        StrSQL.AppendLine("M29.URI_NOT_APPROVAL_FL AS NOT_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.URI_NOT_APPROVAL_KIN AS NOT_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.URI_FIRST_APPROVAL_FL AS FIRST_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.URI_FIRST_APPROVAL_KIN AS FIRST_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.URI_FIRST_APPROVER_MAIN AS FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.URI_FIRST_APPROVER_SUB AS FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("M29.URI_END_APPROVAL_FL AS END_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.URI_END_APPROVAL_KIN AS END_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.URI_END_APPROVER_MAIN AS END_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.URI_END_APPROVER_SUB AS END_APPROVER_SUB, ")
        StrSQL.AppendLine("0 AS RelayDataNo, ")
        StrSQL.AppendLine("0 AS Htu_RelayDataNo, ")
        StrSQL.AppendLine("ISNULL(D32.UDATA_NO,0) AS Sir_RelayDataNo ")
        StrSQL.AppendLine("FROM ( ")
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("HD.DATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.DEN_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.TOKSK_CD, ")
        StrSQL.AppendLine("HD.TOKSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.DEN_FL, ")
        StrSQL.AppendLine("HD.CNTER, ")
        StrSQL.AppendLine("SUM(BD.ZEIOFF) AS ZEIOFF, ")
        StrSQL.AppendLine("SUM(BD.GEN_ZEIOFF) AS GEN_ZEIOFF, ")
        StrSQL.AppendLine("SUM(BD.ZEIOFF - BD.GEN_ZEIOFF) AS ARARI ")
        StrSQL.AppendLine("FROM D11_URI_HD AS HD  ")
        StrSQL.AppendLine("INNER JOIN D12_URI_BD AS BD ON ")
        StrSQL.AppendLine("HD.DATA_NO = BD.DATA_NO  AND  ")
        StrSQL.AppendLine("HD.KAISYA_CD = BD.KAISYA_CD   ")
        StrSQL.AppendLine("WHERE  ")
        If m_Joken.DenYmdFr <> "" Then
            StrSQL.AppendLine("HD.DEN_YMD >='" & EscapeSql(m_Joken.DenYmdFr) & "' AND ")
        End If
        If m_Joken.DenYmdTo <> "" Then
            StrSQL.AppendLine("HD.DEN_YMD <='" & EscapeSql(m_Joken.DenYmdTo) & "' AND ")
        End If
        If m_Joken.TanCd <> "" Then
            StrSQL.AppendLine("HD.TAN_CD ='" & EscapeSql(m_Joken.TanCd) & "' AND ")
        End If
        If m_Joken.ApprovalYmd <> "" Then StrSQL.AppendLine("HD.APPROVAL_YMD = '" & EscapeSql(m_Joken.ApprovalYmd) & "' AND  ")
        StrSQL.AppendLine("HD.APPROVAL_FL <> " & 0 & " AND ")
        StrSQL.AppendLine("HD.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")

        StrSQL.AppendLine("GROUP BY  ")
        StrSQL.AppendLine("HD.DATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.DEN_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.TOKSK_CD, ")
        StrSQL.AppendLine("HD.TOKSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.DEN_FL, ")
        StrSQL.AppendLine("HD.CNTER ")
        StrSQL.AppendLine(") AS S1 ")
        StrSQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON  ")
        StrSQL.AppendLine("M29.TAN_CD = S1.TAN_CD AND ")
        StrSQL.AppendLine("M29.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")
        ' D32_SIR_BD is a body table, so one UDATA_NO can match several rows. Those rows repeat S1
        ' with the same Sir_RelayDataNo, and DISTINCT in MakeSqlRead removes the repeats.
        StrSQL.AppendLine("LEFT JOIN D32_SIR_BD AS D32 ON  ")
        StrSQL.AppendLine("D32.UDATA_NO = S1.DATA_NO AND ")
        StrSQL.AppendLine("D32.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")

        StrSQL.AppendLine("WHERE  ")
        StrSQL.AppendLine("(  ")
        StrSQL.AppendLine("M29.URI_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
        StrSQL.AppendLine(" OR M29.URI_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "'  ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine(" OR M29.URI_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
            StrSQL.AppendLine(" OR M29.URI_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "'   ")
        End If
        StrSQL.AppendLine(" ) AND  ")
        StrSQL.AppendLine("(  ")
        StrSQL.AppendLine("  S1.DEN_FL = 0 ")
        StrSQL.AppendLine("  OR S1.DEN_FL = 1 ")
        StrSQL.AppendLine("  )")
        Return StrSQL.ToString

    End Function

    ''' <summary>
    ''' Same layout over D21_HTU_HD and D22_HTU_BD with the HTU_ approver columns and the DENHA_FL
    ''' 0-or-1 filter. Only ZEIOFF is summed, so unlike Mit, Jyu and Uri, the result has no
    ''' GEN_ZEIOFF or ARARI column.
    ''' </summary>
    Public Function MakeSql_Htu() As String

        Dim StrSQL As New System.Text.StringBuilder
        StrSQL.Length = 0
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("S1.DATA_NO, ")
        StrSQL.AppendLine("S1.APPROVAL_FL, ")
        StrSQL.AppendLine("S1.APPROVER_CD, ")
        StrSQL.AppendLine("S1.TAN_CD, ")
        StrSQL.AppendLine("S1.DEN_NO, ")
        StrSQL.AppendLine("S1.DEN_YMD, ")
        ' The partner comes from the SIRSK_ columns but is aliased to TORIHIKI_CD and TORIHIKI_NM,
        ' as in the other builders. This lets MakeSqlRead sort any source by TORIHIKI_CD.
        StrSQL.AppendLine("S1.SIRSK_CD AS TORIHIKI_CD, ")
        StrSQL.AppendLine("S1.SIRSK_NM1 AS TORIHIKI_NM, ")
        StrSQL.AppendLine("S1.APPROVAL_YMD, ")
        StrSQL.AppendLine("S1.DENHA_FL, ")
        StrSQL.AppendLine("S1.CNTER, ")
        StrSQL.AppendLine("S1.ZEIOFF, ")
        StrSQL.AppendLine("CASE WHEN M29.HTU_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
        StrSQL.AppendLine("     WHEN M29.HTU_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
        StrSQL.AppendLine("     ELSE 0 ")
        StrSQL.AppendLine("     END AS MAIN_APPROVER, ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine("CASE WHEN M29.HTU_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
            StrSQL.AppendLine("     WHEN M29.HTU_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
            StrSQL.AppendLine("     ELSE 0 ")
            StrSQL.AppendLine("     END AS SUB_APPROVER, ")
        Else
            StrSQL.AppendLine("0 AS  SUB_APPROVER, ")
        End If
        StrSQL.AppendLine("M29.TAN_NM, ")
        StrSQL.AppendLine("M29.HTU_NOT_APPROVAL_FL AS NOT_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.HTU_NOT_APPROVAL_KIN AS NOT_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.HTU_FIRST_APPROVAL_FL AS FIRST_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.HTU_FIRST_APPROVAL_KIN AS FIRST_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.HTU_FIRST_APPROVER_MAIN AS FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.HTU_FIRST_APPROVER_SUB AS FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("M29.HTU_END_APPROVAL_FL AS END_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.HTU_END_APPROVAL_KIN AS END_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.HTU_END_APPROVER_MAIN AS END_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.HTU_END_APPROVER_SUB AS END_APPROVER_SUB, ")
        ' RelayDataNo is the D31_SIR_HD HDATA_NO that matches this record, or 0 when there is
        ' none.
        StrSQL.AppendLine("ISNULL(D31.HDATA_NO,0) AS RelayDataNo, ")
        StrSQL.AppendLine("0 AS Htu_RelayDataNo, ")
        StrSQL.AppendLine("0 AS Sir_RelayDataNo ")
        StrSQL.AppendLine("FROM ( ")
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("HD.HDATA_NO AS DATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.HTU_NO AS DEN_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.SIRSK_CD, ")
        StrSQL.AppendLine("HD.SIRSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.DENHA_FL, ")
        StrSQL.AppendLine("HD.CNTER, ")
        StrSQL.AppendLine("SUM(BD.ZEIOFF) AS ZEIOFF ")
        StrSQL.AppendLine("FROM D21_HTU_HD AS HD  ")
        StrSQL.AppendLine("INNER JOIN D22_HTU_BD AS BD ON ")
        StrSQL.AppendLine("HD.HDATA_NO = BD.HDATA_NO  AND  ")
        StrSQL.AppendLine("HD.KAISYA_CD = BD.KAISYA_CD   ")
        StrSQL.AppendLine("WHERE  ")
        If m_Joken.DenYmdFr <> "" Then
            StrSQL.AppendLine("HD.DEN_YMD >='" & EscapeSql(m_Joken.DenYmdFr) & "' AND ")
        End If
        If m_Joken.DenYmdTo <> "" Then
            StrSQL.AppendLine("HD.DEN_YMD <='" & EscapeSql(m_Joken.DenYmdTo) & "' AND ")
        End If
        If m_Joken.TanCd <> "" Then
            StrSQL.AppendLine("HD.TAN_CD ='" & EscapeSql(m_Joken.TanCd) & "' AND ")
        End If
        If m_Joken.ApprovalYmd <> "" Then StrSQL.AppendLine("HD.APPROVAL_YMD = '" & EscapeSql(m_Joken.ApprovalYmd) & "' AND ")
        StrSQL.AppendLine("HD.APPROVAL_FL <> " & 0 & " AND ")
        StrSQL.AppendLine("HD.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")

        StrSQL.AppendLine("GROUP BY  ")
        StrSQL.AppendLine("HD.HDATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.HTU_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.SIRSK_CD, ")
        StrSQL.AppendLine("HD.SIRSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.DENHA_FL, ")
        StrSQL.AppendLine("HD.CNTER ")
        StrSQL.AppendLine(") AS S1 ")
        StrSQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON  ")
        StrSQL.AppendLine("M29.TAN_CD = S1.TAN_CD AND ")
        StrSQL.AppendLine("M29.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")
        StrSQL.AppendLine("LEFT JOIN D31_SIR_HD AS D31 ON  ")
        StrSQL.AppendLine("D31.HDATA_NO = S1.DATA_NO AND ")
        StrSQL.AppendLine("D31.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")

        StrSQL.AppendLine("WHERE  ")
        StrSQL.AppendLine("(  ")
        StrSQL.AppendLine("M29.HTU_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
        StrSQL.AppendLine(" OR M29.HTU_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "'  ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine(" OR M29.HTU_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
            StrSQL.AppendLine(" OR M29.HTU_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "'   ")
        End If
        StrSQL.AppendLine(" ) AND  ")
        StrSQL.AppendLine("(  ")
        StrSQL.AppendLine("  S1.DENHA_FL = 0 ")
        StrSQL.AppendLine("  OR S1.DENHA_FL = 1 ")
        StrSQL.AppendLine("  )")
        Return StrSQL.ToString

    End Function
    ''' <summary>
    ''' Same layout over D31_SIR_HD and D32_SIR_BD with the SIR_ approver columns. It joins no
    ''' related table and sets all three relay columns to 0, so its rows always pass MakeSqlRead's
    ''' relay filter. Like MakeSql_Htu it returns only ZEIOFF among the amounts, and like
    ''' MakeSql_Jyu it has no flag filter.
    ''' </summary>
    Public Function MakeSql_Sir() As String

        Dim StrSQL As New System.Text.StringBuilder
        StrSQL.Length = 0

        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("S1.DATA_NO, ")
        StrSQL.AppendLine("S1.APPROVAL_FL, ")
        StrSQL.AppendLine("S1.APPROVER_CD, ")
        StrSQL.AppendLine("S1.TAN_CD, ")
        StrSQL.AppendLine("S1.DEN_NO, ")
        StrSQL.AppendLine("S1.DEN_YMD, ")
        StrSQL.AppendLine("S1.SIRSK_CD AS TORIHIKI_CD, ")
        StrSQL.AppendLine("S1.SIRSK_NM1 AS TORIHIKI_NM, ")
        StrSQL.AppendLine("S1.APPROVAL_YMD, ")
        StrSQL.AppendLine("S1.CNTER, ")
        StrSQL.AppendLine("S1.ZEIOFF, ")
        StrSQL.AppendLine("CASE WHEN M29.SIR_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
        StrSQL.AppendLine("     WHEN M29.SIR_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
        StrSQL.AppendLine("     ELSE 0 ")
        StrSQL.AppendLine("     END AS MAIN_APPROVER, ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine("CASE WHEN M29.SIR_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 1 ")
            StrSQL.AppendLine("     WHEN M29.SIR_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' THEN 2 ")
            StrSQL.AppendLine("     ELSE 0 ")
            StrSQL.AppendLine("     END AS SUB_APPROVER, ")
        Else
            StrSQL.AppendLine("0 AS  SUB_APPROVER, ")
        End If
        StrSQL.AppendLine("M29.TAN_NM, ")
        StrSQL.AppendLine("M29.SIR_NOT_APPROVAL_FL AS NOT_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.SIR_NOT_APPROVAL_KIN AS NOT_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.SIR_FIRST_APPROVAL_FL AS FIRST_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.SIR_FIRST_APPROVAL_KIN AS FIRST_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.SIR_FIRST_APPROVER_MAIN AS FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.SIR_FIRST_APPROVER_SUB AS FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("M29.SIR_END_APPROVAL_FL AS END_APPROVAL_FL, ")
        StrSQL.AppendLine("M29.SIR_END_APPROVAL_KIN AS END_APPROVAL_KIN, ")
        StrSQL.AppendLine("M29.SIR_END_APPROVER_MAIN AS END_APPROVER_MAIN, ")
        StrSQL.AppendLine("M29.SIR_END_APPROVER_SUB AS END_APPROVER_SUB, ")
        StrSQL.AppendLine("0 AS RelayDataNo, ")
        StrSQL.AppendLine("0 AS Htu_RelayDataNo, ")
        StrSQL.AppendLine("0 AS Sir_RelayDataNo ")
        StrSQL.AppendLine("FROM ( ")
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("HD.DATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.DEN_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.SIRSK_CD, ")
        StrSQL.AppendLine("HD.SIRSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.CNTER, ")
        StrSQL.AppendLine("SUM(BD.ZEIOFF) AS ZEIOFF ")
        StrSQL.AppendLine("FROM D31_SIR_HD AS HD  ")
        StrSQL.AppendLine("INNER JOIN D32_SIR_BD AS BD ON ")
        StrSQL.AppendLine("HD.DATA_NO = BD.DATA_NO  AND  ")
        StrSQL.AppendLine("HD.KAISYA_CD = BD.KAISYA_CD   ")
        StrSQL.AppendLine("WHERE  ")
        If m_Joken.DenYmdFr <> "" Then
            StrSQL.AppendLine("HD.DEN_YMD >='" & EscapeSql(m_Joken.DenYmdFr) & "' AND ")
        End If
        If m_Joken.DenYmdTo <> "" Then
            StrSQL.AppendLine("HD.DEN_YMD <='" & EscapeSql(m_Joken.DenYmdTo) & "' AND ")
        End If
        If m_Joken.TanCd <> "" Then
            StrSQL.AppendLine("HD.TAN_CD ='" & EscapeSql(m_Joken.TanCd) & "' AND ")
        End If
        If m_Joken.ApprovalYmd <> "" Then StrSQL.AppendLine("HD.APPROVAL_YMD = '" & EscapeSql(m_Joken.ApprovalYmd) & "' AND ")
        StrSQL.AppendLine("HD.APPROVAL_FL <> " & 0 & " AND ")
        StrSQL.AppendLine("HD.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")
        StrSQL.AppendLine("GROUP BY  ")
        StrSQL.AppendLine("HD.DATA_NO, ")
        StrSQL.AppendLine("HD.APPROVAL_FL, ")
        StrSQL.AppendLine("HD.APPROVER_CD, ")
        StrSQL.AppendLine("HD.TAN_CD, ")
        StrSQL.AppendLine("HD.DEN_NO, ")
        StrSQL.AppendLine("HD.DEN_YMD, ")
        StrSQL.AppendLine("HD.SIRSK_CD, ")
        StrSQL.AppendLine("HD.SIRSK_NM1, ")
        StrSQL.AppendLine("HD.APPROVAL_YMD, ")
        StrSQL.AppendLine("HD.CNTER ")
        StrSQL.AppendLine(") AS S1 ")
        StrSQL.AppendLine("LEFT JOIN M29_TANTO AS M29 ON  ")
        StrSQL.AppendLine("M29.TAN_CD = S1.TAN_CD AND ")
        StrSQL.AppendLine("M29.KAISYA_CD ='" & EscapeSql(gstrKaiCd) & "' ")
        StrSQL.AppendLine("WHERE  ")
        StrSQL.AppendLine("(  ")
        StrSQL.AppendLine("M29.SIR_FIRST_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
        StrSQL.AppendLine(" OR M29.SIR_END_APPROVER_MAIN = '" & EscapeSql(m_Joken.ApproverCd) & "'  ")
        If m_Joken.ApproverSub Then
            StrSQL.AppendLine(" OR M29.SIR_FIRST_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "' ")
            StrSQL.AppendLine(" OR M29.SIR_END_APPROVER_SUB = '" & EscapeSql(m_Joken.ApproverCd) & "'   ")
        End If
        StrSQL.AppendLine(" )   ")
        Return StrSQL.ToString
    End Function

    ''' <summary>
    ''' Builds a query for the M29_TANTO rows in which gstrInpMan appears in any of the twenty
    ''' approver columns (five prefixes, each with first and end, main and sub), and returns those
    ''' same twenty columns. It reads gstrInpMan rather than m_Joken, so it does not depend on a
    ''' filter having been set. Unlike the list builders, it adds no KAISYA_CD condition.
    ''' </summary>
    Public Function MakeSql_Tanto() As String

        Dim StrSQL As New System.Text.StringBuilder
        StrSQL.Length = 0
        StrSQL.AppendLine("SELECT  ")
        StrSQL.AppendLine("MIT_FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("MIT_FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("MIT_END_APPROVER_MAIN, ")
        StrSQL.AppendLine("MIT_END_APPROVER_SUB, ")
        StrSQL.AppendLine("JYU_FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("JYU_FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("JYU_END_APPROVER_MAIN, ")
        StrSQL.AppendLine("JYU_END_APPROVER_SUB, ")
        StrSQL.AppendLine("URI_FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("URI_FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("URI_END_APPROVER_MAIN, ")
        StrSQL.AppendLine("URI_END_APPROVER_SUB, ")
        StrSQL.AppendLine("HTU_FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("HTU_FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("HTU_END_APPROVER_MAIN, ")
        StrSQL.AppendLine("HTU_END_APPROVER_SUB, ")
        StrSQL.AppendLine("SIR_FIRST_APPROVER_MAIN, ")
        StrSQL.AppendLine("SIR_FIRST_APPROVER_SUB, ")
        StrSQL.AppendLine("SIR_END_APPROVER_MAIN, ")
        StrSQL.AppendLine("SIR_END_APPROVER_SUB ")
        StrSQL.AppendLine("FROM  ")
        StrSQL.AppendLine("M29_TANTO ")

        StrSQL.AppendLine("WHERE  ")
        ' The WHERE is a plain OR chain with no other term, so it needs no parentheses. An AND
        ' condition added later must wrap the whole chain first, or it would bind only to the last
        ' comparison.
        StrSQL.AppendLine(" MIT_FIRST_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "' ")
        StrSQL.AppendLine(" OR MIT_FIRST_APPROVER_SUB = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR MIT_END_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR MIT_END_APPROVER_SUB  = '" & EscapeSql(gstrInpMan) & "'  ")

        StrSQL.AppendLine(" OR JYU_FIRST_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "' ")
        StrSQL.AppendLine(" OR JYU_FIRST_APPROVER_SUB = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR JYU_END_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR JYU_END_APPROVER_SUB  = '" & EscapeSql(gstrInpMan) & "'  ")

        StrSQL.AppendLine(" OR URI_FIRST_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "' ")
        StrSQL.AppendLine(" OR URI_FIRST_APPROVER_SUB = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR URI_END_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR URI_END_APPROVER_SUB  = '" & EscapeSql(gstrInpMan) & "'  ")

        StrSQL.AppendLine(" OR HTU_FIRST_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "' ")
        StrSQL.AppendLine(" OR HTU_FIRST_APPROVER_SUB = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR HTU_END_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR HTU_END_APPROVER_SUB  = '" & EscapeSql(gstrInpMan) & "'  ")

        StrSQL.AppendLine(" OR SIR_FIRST_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "' ")
        StrSQL.AppendLine(" OR SIR_FIRST_APPROVER_SUB = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR SIR_END_APPROVER_MAIN = '" & EscapeSql(gstrInpMan) & "'  ")
        StrSQL.AppendLine(" OR SIR_END_APPROVER_SUB  = '" & EscapeSql(gstrInpMan) & "'  ")

        Return StrSQL.ToString
    End Function
    ''' <summary>
    ''' Returns the query text that selects the MAIL column for the M29_TANTO row with TAN_CD
    ''' PI_TanCd in company gstrKaiCd. It does not return the address itself; the caller must run
    ''' the query. An unknown code gives a query that returns no rows, and a Nothing code becomes
    ''' TAN_CD = ''.
    ''' </summary>
    Public Function GetTanAtesaki(ByVal PI_TanCd As String) As String

        Dim StrSQL As New System.Text.StringBuilder
        StrSQL.Length = 0
        StrSQL.AppendLine("SELECT ")
        StrSQL.AppendLine("MAIL")
        StrSQL.AppendLine("FROM ")
        StrSQL.AppendLine("M29_TANTO ")
        StrSQL.AppendLine("WHERE ")
        StrSQL.AppendLine("TAN_CD  = '" & EscapeSql(PI_TanCd) & "' AND ")
        StrSQL.AppendLine("KAISYA_CD  = '" & EscapeSql(gstrKaiCd) & "'  ")
        Return StrSQL.ToString

    End Function

End Module
