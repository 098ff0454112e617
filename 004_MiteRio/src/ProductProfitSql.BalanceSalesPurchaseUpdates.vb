' Builds and runs SQL UPDATE statements that fill calculated columns in two work tables, limited
' to rows for the current terminal (FK01.gstrTanmatu) and company (FK01.CompanyCode). The
' WLZ21_SONEKI functions overwrite balance quantity and amount columns with R31_SOUKO_HIN totals
' and then zero amounts where the quantity is zero. The WLZ21_SONEKI_2 functions add sales and
' purchase slip totals onto existing values. Every function builds its text in a StringBuilder,
' passes string values through FncSqlStr, runs it with FK01.gcnnMain.RunSql, and returns 0 on
' success or -255 with PO_ErrMsg set. Call order matters: the zeroing functions read quantities
' and amounts that the R31 functions must already have written, and the additive functions count
' twice if called twice.
Option Strict Off
Option Explicit On

Imports System.Text
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Module ProductProfitSql

    ''' <summary>
    ''' Overwrites ZEN_ZAN_KIN_IDOU on every WLZ21_SONEKI row of this terminal and company with the
    ''' ZEIOFF total of R31 rows that share the row's company, product and warehouse and are dated
    ''' after the row's own ST_KAZN_YMD, up to and including KikanFrZen. Because the column is
    ''' replaced rather than added to, calling it again with unchanged data gives the same values.
    ''' </summary>
    Private Function FncUpdate_WLZ21_SONEKI_ZenRui_Kin(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "FncUpdate_WLZ21_SONEKI_ZenRui_Kin"

        ' ***** 宣言部                                                                *****
        Dim m_strSQL As New StringBuilder        'DB操作用
        ' Holds -255 until the statement has run without RunSql reporting failure, so callers see
        ' 0 only on full success.
        Dim intRtn As Integer                    '戻り値

        '***** 初期処理                                                                    *****
        intRtn = -255
        Try

            PO_ErrMsg = ""
            m_strSQL.Length = 0


            m_strSQL.AppendLine(" UPDATE WLZ21_SONEKI")
            m_strSQL.AppendLine(" SET")
            m_strSQL.AppendLine(" ZEN_ZAN_KIN_IDOU")
            ' Only this terminal's and company's rows are assigned. Where the subquery finds no
            ' movement row, ISNULL stores 0.
            m_strSQL.AppendLine(" =ISNULL((")
            m_strSQL.AppendLine(" SELECT")
            m_strSQL.AppendLine(" SUM (R31.ZEIOFF) AS ZEIOFF")
            m_strSQL.AppendLine(" FROM")
            m_strSQL.AppendLine(" R31_SOUKO_HIN AS R31")
            m_strSQL.AppendLine(" WHERE")
            ' The subquery is correlated: it is evaluated for each target row, and these
            ' references to WLZ21_SONEKI tie each total to that row. The TANID test here repeats
            ' the outer WHERE filter.
            m_strSQL.AppendLine(" WLZ21_SONEKI.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND")
            m_strSQL.AppendLine(" R31.KAISYA_CD ='" & FncSqlStr(FK01.CompanyCode) & "' AND")
            ' Company, product and warehouse are all fixed by the outer row, so the GROUP BY at
            ' the end yields at most one row, as a scalar subquery in SET requires.
            m_strSQL.AppendLine(" R31.KAISYA_CD = WLZ21_SONEKI.KAISYA_CD AND")
            m_strSQL.AppendLine(" R31.HIN_CD = WLZ21_SONEKI.HIN_CD AND")
            m_strSQL.AppendLine(" R31.SOUKO_CD = WLZ21_SONEKI.SOUKO_CD AND ")
            ' The stock basis setting chooses which R31 date column bounds the window: INOUT_YMD
            ' when it equals HaitYmd, DEN_YMD otherwise. Both branches use the same bounds.
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                ' The lower bound is exclusive and comes from each row, so a movement dated
                ' exactly on ST_KAZN_YMD is not counted. Example: R31 rows with ZEIOFF 1000 inside
                ' the window and 400 after KikanFrZen give 1000. If no row falls in the window,
                ' the value is 0.
                m_strSQL.AppendLine(" R31.INOUT_YMD > WLZ21_SONEKI.ST_KAZN_YMD AND")
                m_strSQL.AppendLine(" R31.INOUT_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFrZen) & "'")
            Else
                m_strSQL.AppendLine(" R31.DEN_YMD > WLZ21_SONEKI.ST_KAZN_YMD AND")
                m_strSQL.AppendLine(" R31.DEN_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFrZen) & "'")
            End If

            m_strSQL.AppendLine(" GROUP BY R31.KAISYA_CD,R31.HIN_CD),0)")
            m_strSQL.AppendLine(" WHERE WLZ21_SONEKI.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND WLZ21_SONEKI.KAISYA_CD = '" & FncSqlStr(FK01.CompanyCode) & "'")

            ' A True result from RunSql is treated as failure. The message is set, and the jump
            ' skips the success assignment, so -255 is returned.
            If FK01.gcnnMain.RunSql(m_strSQL.ToString, 0) Then
                PO_ErrMsg = "商品損益ワーク残高金額(計算用)の更新に失敗しました。"
                GoTo Bye_King
            End If

            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim stTrace As New StackTrace()
            ' A StackTrace created inside this method has this method as frame 0, so the message
            ' gets this module's type name and this function's name after the exception text.
            ' intRtn is still -255 on this path.
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name
        End Try
' Reached both by the GoTo after a failed RunSql and by falling out of the Try/Catch.
Bye_King:

        Return intRtn

    End Function
    ''' <summary>
    ''' Has the same shape as the amount function above, but sums R31.SUR into KON_ZAN_SUR_KEI and
    ''' uses KikanTo as the inclusive upper bound. Each row therefore holds the quantity moved from
    ''' its ST_KAZN_YMD through the end of the period. FncUpdate_WLZ21_SONEKI_KonZanKinZero tests
    ''' this column, so this must run before it.
    ''' </summary>
    Private Function FncUpdate_WLZ21_SONEKI_KonRui_Sur(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "FncUpdate_WLZ21_SONEKI_KonRui_Sur"

        ' ***** 宣言部                                                                *****
        Dim m_strSQL As New StringBuilder        'DB操作用
        Dim intRtn As Integer                    '戻り値

        '***** 初期処理                                                                    *****
        intRtn = -255
        Try

            PO_ErrMsg = ""
            m_strSQL.Length = 0

            m_strSQL.AppendLine(" UPDATE WLZ21_SONEKI")
            m_strSQL.AppendLine(" SET")
            m_strSQL.AppendLine(" KON_ZAN_SUR_KEI")
            m_strSQL.AppendLine(" =ISNULL((")
            m_strSQL.AppendLine(" SELECT")

            m_strSQL.AppendLine(" SUM (R31.SUR) AS SUR")
            m_strSQL.AppendLine(" FROM")
            m_strSQL.AppendLine(" R31_SOUKO_HIN AS R31")
            m_strSQL.AppendLine(" WHERE")
            m_strSQL.AppendLine(" WLZ21_SONEKI.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND")
            m_strSQL.AppendLine(" R31.KAISYA_CD ='" & FncSqlStr(FK01.CompanyCode) & "' AND")
            m_strSQL.AppendLine(" R31.KAISYA_CD = WLZ21_SONEKI.KAISYA_CD AND")
            m_strSQL.AppendLine(" R31.HIN_CD = WLZ21_SONEKI.HIN_CD AND")
            m_strSQL.AppendLine(" R31.SOUKO_CD = WLZ21_SONEKI.SOUKO_CD AND ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                m_strSQL.AppendLine(" R31.INOUT_YMD > WLZ21_SONEKI.ST_KAZN_YMD AND")
                ' KikanTo here, against KikanFrZen in FncUpdate_WLZ21_SONEKI_ZenRui_Kin. The upper
                ' bound is what separates the KON_ columns from the ZEN_ column.
                m_strSQL.AppendLine(" R31.INOUT_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) & "'")
            Else
                m_strSQL.AppendLine(" R31.DEN_YMD > WLZ21_SONEKI.ST_KAZN_YMD AND")
                m_strSQL.AppendLine(" R31.DEN_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) & "'")
            End If

            m_strSQL.AppendLine(" GROUP BY R31.KAISYA_CD,R31.HIN_CD),0)")
            m_strSQL.AppendLine(" WHERE WLZ21_SONEKI.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND WLZ21_SONEKI.KAISYA_CD = '" & FncSqlStr(FK01.CompanyCode) & "'")

            If FK01.gcnnMain.RunSql(m_strSQL.ToString, 0) Then
                PO_ErrMsg = "商品損益ワーク残高数量(計算用)の更新に失敗しました。"
                GoTo Bye_King
            End If

            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim stTrace As New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name
        End Try
Bye_King:

        Return intRtn

    End Function
    ''' <summary>
    ''' Fills KON_ZAN_KIN_IDOU from R31.ZEIOFF over the same per-row window that
    ''' FncUpdate_WLZ21_SONEKI_KonRui_Sur uses for quantity. It overwrites every row of the terminal
    ''' and company, so running it after FncUpdate_WLZ21_SONEKI_KonZanKinZero would replace the
    ''' zeros that function wrote.
    ''' </summary>
    Private Function FncUpdate_WLZ21_SONEKI_KonRui_Kin(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "FncUpdate_WLZ21_SONEKI_KonRui_Kin"

        ' ***** 宣言部                                                                *****
        Dim m_strSQL As New StringBuilder        'DB操作用
        Dim intRtn As Integer                    '戻り値

        '***** 初期処理                                                                    *****
        intRtn = -255
        Try

            PO_ErrMsg = ""
            m_strSQL.Length = 0


            m_strSQL.AppendLine(" UPDATE WLZ21_SONEKI")
            m_strSQL.AppendLine(" SET")
            m_strSQL.AppendLine(" KON_ZAN_KIN_IDOU")
            m_strSQL.AppendLine(" =ISNULL((")
            m_strSQL.AppendLine(" SELECT")
            m_strSQL.AppendLine(" SUM (R31.ZEIOFF) AS ZEIOFF")
            m_strSQL.AppendLine(" FROM")
            m_strSQL.AppendLine(" R31_SOUKO_HIN AS R31")
            m_strSQL.AppendLine(" WHERE")
            m_strSQL.AppendLine(" WLZ21_SONEKI.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND")
            m_strSQL.AppendLine(" R31.KAISYA_CD ='" & FncSqlStr(FK01.CompanyCode) & "' AND")
            m_strSQL.AppendLine(" R31.KAISYA_CD = WLZ21_SONEKI.KAISYA_CD AND")
            m_strSQL.AppendLine(" R31.HIN_CD = WLZ21_SONEKI.HIN_CD AND")
            m_strSQL.AppendLine(" R31.SOUKO_CD = WLZ21_SONEKI.SOUKO_CD AND ")
            ' The date column is chosen the same way as in the quantity function. This keeps the
            ' amount and quantity for a row drawn from the same R31 rows.
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                m_strSQL.AppendLine(" R31.INOUT_YMD > WLZ21_SONEKI.ST_KAZN_YMD AND")
                m_strSQL.AppendLine(" R31.INOUT_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) & "'")
            Else
                m_strSQL.AppendLine(" R31.DEN_YMD > WLZ21_SONEKI.ST_KAZN_YMD AND")
                m_strSQL.AppendLine(" R31.DEN_YMD <= '" & FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) & "'")
            End If

            m_strSQL.AppendLine(" GROUP BY R31.KAISYA_CD,R31.HIN_CD),0)")
            m_strSQL.AppendLine(" WHERE WLZ21_SONEKI.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND WLZ21_SONEKI.KAISYA_CD = '" & FncSqlStr(FK01.CompanyCode) & "'")

            If FK01.gcnnMain.RunSql(m_strSQL.ToString, 0) Then
                PO_ErrMsg = "商品損益ワーク残高金額(計算用)の更新に失敗しました。"
                GoTo Bye_King
            End If

            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim stTrace As New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name
        End Try
Bye_King:

        Return intRtn

    End Function
    ''' <summary>
    ''' Sets ZEN_ZAN_KIN_IDOU to 0 only on rows whose ZEN_ZAN_SUR_KEI is 0 and leaves all other rows
    ''' untouched. Example: a row with quantity 0 and amount 2500 ends with amount 0, while a row
    ''' with quantity 3 keeps 2500. It reads the stored quantity, so both columns must be filled
    ''' before this runs.
    ''' </summary>
    Private Function FncUpdate_WLZ21_SONEKI_ZonZanKinZero(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "FncUpdate_WLZ21_SONEKI_ZonZanKinZero"

        ' ***** 宣言部                                                                *****
        Dim m_strSQL As New StringBuilder        'DB操作用
        Dim intRtn As Integer                    '戻り値

        '***** 初期処理                                                                    *****
        intRtn = -255
        Try

            PO_ErrMsg = ""
            m_strSQL.Length = 0


            m_strSQL.AppendLine(" UPDATE WLZ21_SONEKI")
            m_strSQL.AppendLine(" SET")
            m_strSQL.AppendLine(" ZEN_ZAN_KIN_IDOU = 0")
            m_strSQL.AppendLine(" WHERE")
            m_strSQL.AppendLine(" TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "'" & " AND")
            ' Only an exact zero matches. Any nonzero quantity, negative ones included, keeps its
            ' amount.
            m_strSQL.AppendLine(" ZEN_ZAN_SUR_KEI = 0  AND")
            m_strSQL.AppendLine(" KAISYA_CD ='" & FncSqlStr(FK01.CompanyCode) & "'")


            If FK01.gcnnMain.RunSql(m_strSQL.ToString, 0) Then
                PO_ErrMsg = "商品損益ワーク残高金額(計算用)の更新に失敗しました。"
                GoTo Bye_King
            End If

            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim stTrace As New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name
        End Try
Bye_King:

        Return intRtn

    End Function
    ''' <summary>
    ''' Sets KON_ZAN_KIN_IDOU to 0 on rows whose KON_ZAN_SUR_KEI is 0. It must follow
    ''' FncUpdate_WLZ21_SONEKI_KonRui_Sur, which supplies the quantity tested, and
    ''' FncUpdate_WLZ21_SONEKI_KonRui_Kin, whose full overwrite would otherwise undo the zeroing.
    ''' </summary>
    Private Function FncUpdate_WLZ21_SONEKI_KonZanKinZero(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "FncUpdate_WLZ21_SONEKI_KonZanKinZero"

        ' ***** 宣言部                                                                *****
        Dim m_strSQL As New StringBuilder        'DB操作用
        Dim intRtn As Integer                    '戻り値

        '***** 初期処理                                                                    *****
        intRtn = -255
        Try

            PO_ErrMsg = ""
            m_strSQL.Length = 0


            m_strSQL.AppendLine(" UPDATE WLZ21_SONEKI")
            m_strSQL.AppendLine(" SET")
            m_strSQL.AppendLine(" KON_ZAN_KIN_IDOU = 0")
            m_strSQL.AppendLine(" WHERE")
            m_strSQL.AppendLine(" TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "'" & " AND")
            ' This test uses the quantity column filled over the KikanTo window, not the ZEN_
            ' quantity used by the previous function.
            m_strSQL.AppendLine(" KON_ZAN_SUR_KEI = 0  AND")
            m_strSQL.AppendLine(" KAISYA_CD ='" & FncSqlStr(FK01.CompanyCode) & "'")


            If FK01.gcnnMain.RunSql(m_strSQL.ToString, 0) Then
                PO_ErrMsg = "商品損益ワーク残高金額(計算用)の更新に失敗しました。"
                GoTo Bye_King
            End If

            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim stTrace As New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name
        End Try
Bye_King:

        Return intRtn

    End Function
    ''' <summary>
    ''' Adds sales quantity totals from D12_URI_BD lines into URI_SUR of WLZ21_SONEKI_2 in three
    ''' passes, each run as its own UPDATE. The statement adds to the stored value instead of
    ''' replacing it, so URI_SUR must already hold its starting value, and a second call counts the
    ''' sales again. If a later pass fails, the earlier passes remain applied.
    ''' </summary>
    Private Function FncUpdate_WLZ21_SONEKI_2_Uri_Sur(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "FncUpdate_WLZ21_SONEKI_2_Uri_Sur"

        ' ***** 宣言部                                                                *****
        Dim m_strSQL As New StringBuilder        'DB操作用
        Dim intRtn As Integer                    '戻り値

        '***** 初期処理                                                                    *****
        intRtn = -255
        Try

            PO_ErrMsg = ""
            ' Pass 0 takes products with ZAIKO_YOUHI '1' on lines that have a warehouse code and
            ' writes them into rows with DATA_FL '0' and ZAICHOKU_FL '1'. Pass 1 takes ZAIKO_YOUHI
            ' '1' lines with an empty warehouse code. Pass 2 takes ZAIKO_YOUHI '0' regardless of
            ' warehouse. Passes 1 and 2 both write into rows with DATA_FL '5' and ZAICHOKU_FL '2'.
            For intCnt As Integer = 0 To 2
                ' The same builder serves all three passes, so it is emptied at the start of each
                ' one.
                m_strSQL.Length = 0

                m_strSQL.AppendLine(" UPDATE WLZ21_SONEKI_2")
                ' The INNER JOIN limits the update to work rows whose product appears in the
                ' aggregated set. Products with no qualifying sales lines in this pass keep their
                ' current URI_SUR.
                m_strSQL.AppendLine(" SET URI_SUR =WK.URI_SUR + ISNULL(URI_DATA.URI_SUR,WK.URI_SUR)")
                m_strSQL.AppendLine(" FROM")
                m_strSQL.AppendLine(" WLZ21_SONEKI_2 AS WK")
                m_strSQL.AppendLine("  INNER JOIN(")
                ' Totals are grouped by product only. Every target row with that HIN_CD for this
                ' terminal and company receives the full product total, whichever warehouse the
                ' lines carried.
                m_strSQL.AppendLine(" SELECT D12.HIN_CD,SUM(D12.SUR) AS URI_SUR")
                m_strSQL.AppendLine(" FROM D12_URI_BD AS D12")
                ' The WHERE tests on D11.KEIJO_FL and M52.ZAIKO_YOUHI drop lines that have no
                ' matching header or product master. In effect, these LEFT JOINs filter like inner
                ' joins.
                m_strSQL.AppendLine(" LEFT JOIN D11_URI_HD AS D11 ON")
                m_strSQL.AppendLine(" D11.KAISYA_CD=D12.KAISYA_CD AND")
                m_strSQL.AppendLine(" D11.DATA_NO = D12.DATA_NO")
                m_strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
                m_strSQL.AppendLine(" D12.HIN_CD= M52.HIN_CD AND")
                m_strSQL.AppendLine(" D12.KAISYA_CD= M52.KAISYA_CD")
                m_strSQL.AppendLine(" WHERE")
                ' This is the only placeholder in the statement. The RunSql call below passes
                ' FK01.CompanyCode as an extra argument alongside it, while the other values are
                ' written into the text as literals.
                m_strSQL.AppendLine(" D12.KAISYA_CD = @P1 AND")
                m_strSQL.AppendLine(" D11.KEIJO_FL=1 AND ")
                ' Both bounds are inclusive and apply to the header DEN_YMD. The stock basis
                ' setting used by the R31 functions plays no part here.
                m_strSQL.AppendLine(" D11.DEN_YMD >= '" + FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFr) + "'AND D11.DEN_YMD <= '" + FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) + "' AND")
                ' Lines with these seven DENKU_CD values are left out of the quantity. The sales
                ' amount function excludes only '533', so some lines count toward the amount but
                ' not the quantity.
                m_strSQL.AppendLine(" D12.DENKU_CD NOT IN ('590' , '512' , '522' , '532' , '513' , '523' , '533') AND")
                If intCnt = 0 Then
                    ' The numeric literal is concatenated into a quoted string, so the condition
                    ' compares ZAIKO_YOUHI with the text '1'.
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 1 & "' AND")
                    m_strSQL.AppendLine("  D12.SOUKO_CD <> '' ")
                ElseIf intCnt = 1 Then
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 1 & "' AND")
                    m_strSQL.AppendLine("  D12.SOUKO_CD = '' ")
                Else
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 0 & "' ")
                End If

                m_strSQL.AppendLine("  GROUP BY D12.HIN_CD) AS URI_DATA ON")
                m_strSQL.AppendLine("  WK.HIN_CD=URI_DATA.HIN_CD ")
                m_strSQL.AppendLine("  WHERE")
                If intCnt = 0 Then
                    ' ZAICHOKU_FL has no alias. It can only come from the work table, because the
                    ' derived table exposes just HIN_CD and the total.
                    m_strSQL.AppendLine(" WK.DATA_FL='0' AND ZAICHOKU_FL= '" & 1 & "' AND")
                Else
                    m_strSQL.AppendLine(" WK.DATA_FL='5' AND ZAICHOKU_FL= '" & 2 & "' AND")
                End If
                m_strSQL.AppendLine(" WK.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND")
                m_strSQL.AppendLine(" WK.KAISYA_CD = '" & FncSqlStr(FK01.CompanyCode) & "'")
                m_strSQL.AppendLine("  AND WK.HIN_CD=URI_DATA.HIN_CD")


                ' A failure in one pass ends the loop at once. The remaining passes are not run,
                ' and -255 is returned.
                If FK01.gcnnMain.RunSql(m_strSQL.ToString, 0, FK01.CompanyCode) Then
                    PO_ErrMsg = "商品損益ワーク売上数量の更新に失敗しました。"
                    GoTo Bye_King
                End If
            Next

            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim stTrace As New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name
        End Try
Bye_King:

        Return intRtn

    End Function

    'Update時の処理
    Private Function FncUpdate_WLZ21_SONEKI_2_Uri_Kin(ByRef PO_ErrMsg As String) As Integer

        ' Uses the same three-pass addition as the sales quantity function but sums D12.KIN into
        ' URI_KIN. The only other difference is the DENKU_CD exclusion list.
        Const THIS_FUNCTION_NAME As String = "FncUpdate_WLZ21_SONEKI_2_Uri_Kin"

        ' ***** 宣言部                                                                *****
        Dim m_strSQL As New StringBuilder        'DB操作用
        Dim intRtn As Integer                    '戻り値

        '***** 初期処理                                                                    *****
        intRtn = -255
        Try

            PO_ErrMsg = ""
            For intCnt As Integer = 0 To 2
                m_strSQL.Length = 0

                m_strSQL.AppendLine(" UPDATE WLZ21_SONEKI_2")
                m_strSQL.AppendLine(" SET URI_KIN =WK.URI_KIN + ISNULL(URI_DATA.URI_KIN,WK.URI_KIN)")
                m_strSQL.AppendLine(" FROM")
                m_strSQL.AppendLine(" WLZ21_SONEKI_2 AS WK")
                m_strSQL.AppendLine("  INNER JOIN(")
                m_strSQL.AppendLine(" SELECT D12.HIN_CD,SUM(D12.KIN) AS URI_KIN")
                m_strSQL.AppendLine(" FROM D12_URI_BD AS D12")
                m_strSQL.AppendLine(" LEFT JOIN D11_URI_HD AS D11 ON")
                m_strSQL.AppendLine(" D11.KAISYA_CD=D12.KAISYA_CD AND")
                m_strSQL.AppendLine(" D11.DATA_NO = D12.DATA_NO")
                m_strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
                m_strSQL.AppendLine(" D12.HIN_CD= M52.HIN_CD AND")
                m_strSQL.AppendLine(" D12.KAISYA_CD= M52.KAISYA_CD")
                m_strSQL.AppendLine(" WHERE")
                m_strSQL.AppendLine(" D12.KAISYA_CD = @P1 AND")
                m_strSQL.AppendLine(" D11.KEIJO_FL=1 AND ")
                m_strSQL.AppendLine(" D11.DEN_YMD >= '" + FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFr) + "'AND D11.DEN_YMD <= '" + FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) + "' AND")
                ' Only '533' is excluded here, against seven codes in the quantity version. Lines
                ' with the other six codes add to URI_KIN but not to URI_SUR.
                m_strSQL.AppendLine(" D12.DENKU_CD NOT IN ('533') AND")
                If intCnt = 0 Then
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 1 & "' AND")
                    m_strSQL.AppendLine("  D12.SOUKO_CD <> '' ")
                ElseIf intCnt = 1 Then
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 1 & "' AND")
                    m_strSQL.AppendLine("  D12.SOUKO_CD = '' ")
                Else
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 0 & "' ")
                End If

                m_strSQL.AppendLine("  GROUP BY D12.HIN_CD) AS URI_DATA ON")
                m_strSQL.AppendLine("  WK.HIN_CD=URI_DATA.HIN_CD ")
                m_strSQL.AppendLine("  WHERE")
                If intCnt = 0 Then
                    m_strSQL.AppendLine(" WK.DATA_FL='0' AND ZAICHOKU_FL= '" & 1 & "' AND")
                Else
                    m_strSQL.AppendLine(" WK.DATA_FL='5' AND ZAICHOKU_FL= '" & 2 & "' AND")
                End If
                m_strSQL.AppendLine(" WK.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND")
                m_strSQL.AppendLine(" WK.KAISYA_CD = '" & FncSqlStr(FK01.CompanyCode) & "'")
                m_strSQL.AppendLine("  AND WK.HIN_CD=URI_DATA.HIN_CD")


                If FK01.gcnnMain.RunSql(m_strSQL.ToString, 0, FK01.CompanyCode) Then
                    PO_ErrMsg = "商品損益ワーク売上金額の更新に失敗しました。"
                    GoTo Bye_King
                End If
            Next

            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim stTrace As New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name
        End Try
Bye_King:

        Return intRtn

    End Function
    ''' <summary>
    ''' Purchase counterpart of the sales quantity function. It sums D32.SUR under posted D31
    ''' headers into SIR_SUR and excludes seven DENKU_CD values. Its passes 1 and 2 target rows with
    ''' DATA_FL '1' instead of '5'.
    ''' </summary>
    Private Function FncUpdate_WLZ21_SONEKI_2_Sir_Sur(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "FncUpdate_WLZ21_SONEKI_2_Sir_Sur"

        ' ***** 宣言部                                                                *****
        Dim m_strSQL As New StringBuilder        'DB操作用
        Dim intRtn As Integer                    '戻り値

        '***** 初期処理                                                                    *****
        intRtn = -255
        Try

            PO_ErrMsg = ""
            For intCnt As Integer = 0 To 2
                m_strSQL.Length = 0

                m_strSQL.AppendLine(" UPDATE WLZ21_SONEKI_2")
                m_strSQL.AppendLine(" SET SIR_SUR =WK.SIR_SUR + ISNULL(SIR_DATA.SIR_SUR,WK.SIR_SUR)")
                m_strSQL.AppendLine(" FROM")
                m_strSQL.AppendLine(" WLZ21_SONEKI_2 AS WK")
                m_strSQL.AppendLine("  INNER JOIN(")
                m_strSQL.AppendLine(" SELECT D32.HIN_CD,SUM(D32.SUR) AS SIR_SUR")
                m_strSQL.AppendLine(" FROM D32_SIR_BD AS D32")
                m_strSQL.AppendLine(" LEFT JOIN D31_SIR_HD AS D31 ON")
                m_strSQL.AppendLine(" D31.KAISYA_CD=D32.KAISYA_CD AND")
                m_strSQL.AppendLine(" D31.DATA_NO = D32.DATA_NO")
                m_strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
                m_strSQL.AppendLine(" D32.HIN_CD= M52.HIN_CD AND")
                m_strSQL.AppendLine(" D32.KAISYA_CD= M52.KAISYA_CD")
                m_strSQL.AppendLine(" WHERE")
                m_strSQL.AppendLine(" D32.KAISYA_CD = @P1 AND")
                m_strSQL.AppendLine(" D31.KEIJO_FL=1 AND ")
                m_strSQL.AppendLine(" D31.DEN_YMD >= '" + FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFr) + "'AND D31.DEN_YMD <= '" + FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) + "' AND")
                ' These seven codes are left out of the purchase quantity. The purchase amount
                ' function excludes only '190'.
                m_strSQL.AppendLine(" D32.DENKU_CD NOT IN ('190' , '112' , '122' , '132' , '113' , '123' , '133') AND ")
                If intCnt = 0 Then
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 1 & "' AND")
                    m_strSQL.AppendLine("  D32.SOUKO_CD <> '' ")
                ElseIf intCnt = 1 Then
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 1 & "' AND")
                    m_strSQL.AppendLine("  D32.SOUKO_CD = '' ")
                Else
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 0 & "' ")
                End If

                m_strSQL.AppendLine("  GROUP BY D32.HIN_CD) AS SIR_DATA ON")
                m_strSQL.AppendLine("  WK.HIN_CD=SIR_DATA.HIN_CD ")
                m_strSQL.AppendLine("  WHERE")
                If intCnt = 0 Then
                    m_strSQL.AppendLine(" WK.DATA_FL='0' AND ZAICHOKU_FL= '" & 1 & "' AND")
                Else
                    ' Purchase totals from passes 1 and 2 go into DATA_FL '1' rows, where sales
                    ' totals went into DATA_FL '5' rows. Pass 0 uses DATA_FL '0' in both.
                    m_strSQL.AppendLine(" WK.DATA_FL='1' AND ZAICHOKU_FL= '" & 2 & "' AND")
                End If
                m_strSQL.AppendLine(" WK.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND")
                m_strSQL.AppendLine(" WK.KAISYA_CD = '" & FncSqlStr(FK01.CompanyCode) & "'")
                m_strSQL.AppendLine("  AND WK.HIN_CD=SIR_DATA.HIN_CD")


                If FK01.gcnnMain.RunSql(m_strSQL.ToString, 0, FK01.CompanyCode) Then
                    PO_ErrMsg = "商品損益ワーク仕入数量の更新に失敗しました。"
                    GoTo Bye_King
                End If
            Next

            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim stTrace As New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name
        End Try
Bye_King:

        Return intRtn

    End Function
    ''' <summary>
    ''' Adds purchase amounts, as sums of D32.KIN, into SIR_KIN in the same three passes as the
    ''' purchase quantity. Because the value is added to, SIR_KIN must already hold its starting
    ''' value, and each call counts the purchases again.
    ''' </summary>
    Private Function FncUpdate_WLZ21_SONEKI_2_Sir_Kin(ByRef PO_ErrMsg As String) As Integer

        Const THIS_FUNCTION_NAME As String = "FncUpdate_WLZ21_SONEKI_2_Sir_Kin"

        ' ***** 宣言部                                                                *****
        Dim m_strSQL As New StringBuilder        'DB操作用
        Dim intRtn As Integer                    '戻り値

        '***** 初期処理                                                                    *****
        intRtn = -255
        Try

            PO_ErrMsg = ""
            For intCnt As Integer = 0 To 2
                m_strSQL.Length = 0

                m_strSQL.AppendLine(" UPDATE WLZ21_SONEKI_2")
                m_strSQL.AppendLine(" SET SIR_KIN =WK.SIR_KIN + ISNULL(SIR_DATA.SIR_KIN,WK.SIR_KIN)")
                m_strSQL.AppendLine(" FROM")
                m_strSQL.AppendLine(" WLZ21_SONEKI_2 AS WK")
                m_strSQL.AppendLine("  INNER JOIN(")
                m_strSQL.AppendLine(" SELECT D32.HIN_CD,SUM(D32.KIN) AS SIR_KIN")
                m_strSQL.AppendLine(" FROM D32_SIR_BD AS D32")
                m_strSQL.AppendLine(" LEFT JOIN D31_SIR_HD AS D31 ON")
                m_strSQL.AppendLine(" D31.KAISYA_CD=D32.KAISYA_CD AND")
                m_strSQL.AppendLine(" D31.DATA_NO = D32.DATA_NO")
                m_strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON")
                m_strSQL.AppendLine(" D32.HIN_CD= M52.HIN_CD AND")
                m_strSQL.AppendLine(" D32.KAISYA_CD= M52.KAISYA_CD")
                m_strSQL.AppendLine(" WHERE")
                m_strSQL.AppendLine(" D32.KAISYA_CD = @P1 AND")
                m_strSQL.AppendLine(" D31.KEIJO_FL=1 AND ")
                m_strSQL.AppendLine(" D31.DEN_YMD >= '" + FncSqlStr(MDL_LZ21_Main.m_Joken.KikanFr) + "'AND D31.DEN_YMD <= '" + FncSqlStr(MDL_LZ21_Main.m_Joken.KikanTo) + "' AND")
                ' Only '190' is excluded here, against seven codes for the purchase quantity.
                ' Amount and quantity can therefore cover different sets of lines.
                m_strSQL.AppendLine(" D32.DENKU_CD NOT IN ('190') AND ")
                If intCnt = 0 Then
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 1 & "' AND")
                    m_strSQL.AppendLine("  D32.SOUKO_CD <> '' ")
                ElseIf intCnt = 1 Then
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 1 & "' AND")
                    m_strSQL.AppendLine("  D32.SOUKO_CD = '' ")
                Else
                    m_strSQL.AppendLine("  M52.ZAIKO_YOUHI = '" & 0 & "' ")
                End If

                m_strSQL.AppendLine("  GROUP BY D32.HIN_CD) AS SIR_DATA ON")
                m_strSQL.AppendLine("  WK.HIN_CD=SIR_DATA.HIN_CD ")
                m_strSQL.AppendLine("  WHERE")
                If intCnt = 0 Then
                    m_strSQL.AppendLine(" WK.DATA_FL='0' AND ZAICHOKU_FL= '" & 1 & "' AND")
                Else
                    m_strSQL.AppendLine(" WK.DATA_FL='1' AND ZAICHOKU_FL= '" & 2 & "' AND")
                End If
                m_strSQL.AppendLine(" WK.TANID = '" & FncSqlStr(FK01.gstrTanmatu) & "' AND")
                m_strSQL.AppendLine(" WK.KAISYA_CD = '" & FncSqlStr(FK01.CompanyCode) & "'")
                m_strSQL.AppendLine("  AND WK.HIN_CD=SIR_DATA.HIN_CD")


                ' The message names the purchase amount, so a caller can tell this failure apart
                ' from the other three WLZ21_SONEKI_2 updates.
                If FK01.gcnnMain.RunSql(m_strSQL.ToString, 0, FK01.CompanyCode) Then
                    PO_ErrMsg = "商品損益ワーク仕入金額の更新に失敗しました。"
                    GoTo Bye_King
                End If
            Next

            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim stTrace As New StackTrace()
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name
        End Try
Bye_King:

        Return intRtn

    End Function

    'SQL文字列リテラル用に単一引用符を二重化する
    Private Function FncSqlStr(ByVal value As String) As String
        ' Nothing becomes an empty string rather than raising an error, and each apostrophe is
        ' doubled, e.g. ab'c becomes ab''c. The value then stays within the single-quoted literal
        ' it is concatenated into above.
        Return If(value, String.Empty).Replace("'", "''")
    End Function

End Module
