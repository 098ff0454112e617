' Fills last-purchase columns of the WLZ21_SONEKI work rows for the current terminal (gstrTanmatu)
' and company (CompanyCode), then derives ZEN_ZAN_KIN_KEI from them. Each function builds one
' UPDATE over D31_SIR_HD, D32_SIR_BD and C06_DENKU, runs it through gcnnMain.RunSql, and returns 0
' on success or -255 with text in PO_ErrMsg. The steps form chains that must run in order, because
' each reads the column the previous step wrote: a slip date, then the DATA_NO, then the LINE_NO,
' then that line's unit price. The FROM chain starts from an already filled LSR_SIR_YMD_FROM,
' while the TO chain sets LSR_SIR_YMD_TO itself. ZEN_ZAN_KIN_KEI needs LSR_TANKA_FROM and
' HGEN_TNK_NUKI in place first. Every value spliced into the SQL text passes through
' EscapeSqlText.
Partial Module ProductProfitSql
#Region "更新"
    ''' <summary>
    ''' 商品損益ワークの最終仕入ﾃﾞｰﾀNoを更新します(FROM)
    ''' </summary>
    ''' <remarks>商品損益ワークに最終仕入ﾃﾞｰﾀNo(FROM)を更新します。</remarks>
    Private Function FncUpdate_WLZ21_SONEKI_LsrDataNo_From(ByRef PO_ErrMsg As String) As Integer

        'SQL文格納変数
        Dim SQLStr As New System.Text.StringBuilder

        ' Preset the failure code so that both the failed-RunSql exit and the Catch exit return
        ' -255; only a full run reaches the assignment of 0.
        FncUpdate_WLZ21_SONEKI_LsrDataNo_From = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '初期化
            SQLStr.Length = 0

            '商品損益ワークの最終仕入ﾃﾞｰﾀNoを更新します。
            SQLStr.Append("UPDATE WLZ21_SONEKI SET")
            ' Append adds no separator, so each fragment carries its own leading or trailing
            ' space; dropping one would glue keywords together in the final statement.
            SQLStr.Append(" LSR_DATA_NO_FROM = S1.MAX_DATA_NO ")
            SQLStr.Append("FROM")
            SQLStr.Append(" WLZ21_SONEKI AS WK1 ")
            ' S1 yields one row per HIN_CD with the chosen DATA_NO; work rows with no match in S1
            ' are untouched by the INNER JOIN and keep their previous LSR_DATA_NO_FROM.
            SQLStr.Append(" INNER JOIN (")
            SQLStr.Append("SELECT")
            SQLStr.Append(" S2.HIN_CD,")
            SQLStr.Append(" MAX(SH.DATA_NO) AS MAX_DATA_NO ")
            SQLStr.Append("FROM")
            SQLStr.Append(" D31_SIR_HD AS SH ")
            SQLStr.Append(" INNER JOIN D32_SIR_BD AS SB ON ")
            SQLStr.Append(" SB.TANKA_FL = 0 AND")
            SQLStr.Append(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            ' S2 finds, per product, the latest CHG_YMD among slips dated on that work row's
            ' LSR_SIR_YMD_FROM, counting only lines with TANKA_FL = 0 whose DENKU_CD has
            ' TANKA_UPD_FL = 1.
            SQLStr.Append(" INNER JOIN (")
            SQLStr.Append("SELECT")
            SQLStr.Append(" WK.HIN_CD,")
            SQLStr.Append(" MAX(SH.CHG_YMD) AS MAX_CHG_YMD ")
            SQLStr.Append("FROM")
            SQLStr.Append(" D31_SIR_HD AS SH ")
            SQLStr.Append(" INNER JOIN D32_SIR_BD AS SB ON ")
            SQLStr.Append(" SB.TANKA_FL = 0 AND")
            SQLStr.Append(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.Append(" INNER JOIN C06_DENKU AS DN ON ")
            SQLStr.Append(" DN.TANKA_UPD_FL = 1 AND")
            SQLStr.Append(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.Append(" INNER JOIN WLZ21_SONEKI AS WK ON ")
            ' Only rows priced by '最終仕入' take part; rows with other TANA_HOU_NM values never get a
            ' slip number from this statement.
            SQLStr.Append(" WK.TANA_HOU_NM = '最終仕入' AND")
            ' A blank LSR_SIR_YMD_FROM means no purchase date is known, so such rows are left out
            ' rather than matched against blank DEN_YMD values.
            SQLStr.Append(" RTRIM(WK.LSR_SIR_YMD_FROM) <> '' AND")
            SQLStr.Append(" WK.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND ")
            SQLStr.Append(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.Append("WHERE")
            ' Example of the tie-break: if two slips dated on the same LSR_SIR_YMD_FROM have
            ' CHG_YMD values T1 < T2, S2 keeps T2, and the outer MAX(SH.DATA_NO) picks the highest
            ' DATA_NO among slips changed at T2.
            SQLStr.AppendLine(" SH.DEN_YMD = WK.LSR_SIR_YMD_FROM AND ")
            SQLStr.Append(" SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.Append("  ")
            SQLStr.Append("GROUP BY WK.HIN_CD ")
            ' The outer query joins back on HIN_CD and CHG_YMD only, so it selects among lines
            ' with TANKA_FL = 0 for that product whose header CHG_YMD equals the maximum found in
            ' S2.
            SQLStr.Append("  ) AS S2 ON ")
            SQLStr.Append(" S2.HIN_CD = SB.HIN_CD AND ")
            SQLStr.Append(" S2.MAX_CHG_YMD = SH.CHG_YMD ")
            SQLStr.Append("WHERE ")
            ' The company filter sits here on the outer level; the inner S2 level is limited to
            ' the company through its join with the WLZ21_SONEKI rows.
            SQLStr.Append(" SH.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")
            SQLStr.Append("GROUP BY S2.HIN_CD ")
            SQLStr.Append("  ) AS S1 ON ")
            SQLStr.Append(" S1.HIN_CD = WK1.HIN_CD ")
            SQLStr.Append("WHERE ")
            ' Limits the update to this terminal's and this company's rows, so work rows of other
            ' terminals sharing the table stay unchanged.
            SQLStr.Append(" WK1.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND WK1.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")

            '商品損益ワーク更新
            If gcnnMain.RunSql(SQLStr.ToString, 0) <> 0 Then
                'ユーザーメッセージ
                PO_ErrMsg = "商品損益ワークの最終仕入ﾃﾞｰﾀNo更新に失敗しました。"
                ' Leaves the return value at -255 so the caller can stop the chain; PO_ErrMsg now
                ' holds the user message.
                Exit Function
            End If

            ' Success is signalled only here, after RunSql returned 0.
            FncUpdate_WLZ21_SONEKI_LsrDataNo_From = 0

        Catch ex As Exception
            Dim objStFrm As StackFrame
            ' Frame 0 of a trace taken inside the Catch is this function itself, so the message
            ' names this function's declaring type and name rather than the frame where the
            ' exception started.
            objStFrm = New StackTrace().GetFrame(0)
            ' The exception text comes first, then a blank line, then the type name and method
            ' name on separate lines.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 商品損益ワークの最終仕入行No更新します(FROM)
    ''' </summary>
    ''' <remarks>商品損益ワークの最終仕入行No(FROM)を更新します。</remarks>
    Private Function FncUpdate_WLZ21_SONEKI_LsrLineNo_From(ByRef PO_ErrMsg As String) As Integer

        'SQL文格納変数
        Dim SQLStr As New System.Text.StringBuilder

        ' Same -255 convention as the other steps: any early exit reports failure.
        FncUpdate_WLZ21_SONEKI_LsrLineNo_From = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '初期化
            SQLStr.Length = 0

            '商品損益ワークの最終仕入行Noを更新します。
            SQLStr.Append("UPDATE WLZ21_SONEKI SET")
            ' Needs LSR_DATA_NO_FROM from FncUpdate_WLZ21_SONEKI_LsrDataNo_From; this step only
            ' looks inside that one slip for the product's line.
            SQLStr.Append(" LSR_LINE_NO_FROM = S1.MAX_LINE_NO ")
            SQLStr.Append("FROM")
            SQLStr.Append(" WLZ21_SONEKI AS WK1 ")
            SQLStr.Append(" INNER JOIN (")
            SQLStr.Append("SELECT")
            SQLStr.Append(" WK.HIN_CD,")
            SQLStr.Append(" MAX(SB.LINE_NO) AS MAX_LINE_NO ")
            SQLStr.Append("FROM")
            SQLStr.Append(" D31_SIR_HD AS SH ")
            SQLStr.Append(" INNER JOIN D32_SIR_BD AS SB ON ")
            SQLStr.Append(" SB.TANKA_FL = 0 AND")
            SQLStr.Append(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.Append(" INNER JOIN C06_DENKU AS DN ON ")
            SQLStr.Append(" DN.TANKA_UPD_FL = 1 AND")
            SQLStr.Append(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.Append(" INNER JOIN WLZ21_SONEKI AS WK ON ")
            SQLStr.Append(" WK.TANA_HOU_NM = '最終仕入' AND")
            ' Rows whose LSR_DATA_NO_FROM is still 0 had no qualifying slip in the previous step
            ' and are excluded, so their line number is not touched.
            SQLStr.Append(" RTRIM(WK.LSR_DATA_NO_FROM) <> 0 AND")
            ' Tying the detail row to the stored slip number keeps the chosen line within the slip
            ' picked by the previous step.
            SQLStr.Append(" WK.LSR_DATA_NO_FROM = SB.DATA_NO AND")
            SQLStr.Append(" WK.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND ")
            SQLStr.Append(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.Append("WHERE")
            SQLStr.Append(" SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.Append("GROUP BY WK.HIN_CD ")
            SQLStr.Append("  ) AS S1 ON ")
            SQLStr.Append(" S1.HIN_CD = WK1.HIN_CD ")
            SQLStr.Append("WHERE ")
            ' Work rows without an S1 match keep their old LSR_LINE_NO_FROM, which the unit price
            ' step then uses in its join.
            SQLStr.Append(" WK1.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND WK1.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")

            '商品損益ワーク更新
            If gcnnMain.RunSql(SQLStr.ToString, 0) <> 0 Then
                'ユーザーメッセージ
                PO_ErrMsg = "在庫1次ワークの最終仕入行No更新に失敗しました。（数量）"
                Exit Function
            End If

            ' Reached only when the UPDATE ran without error.
            FncUpdate_WLZ21_SONEKI_LsrLineNo_From = 0

        Catch ex As Exception
            Dim objStFrm As StackFrame
            objStFrm = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 商品損益ワークに最終仕入単価を更新します(FROM)
    ''' </summary>
    ''' <remarks>商品損益ワークに最終仕入単価(From)を更新します。</remarks>
    Private Function FncUpdate_WLZ21_SONEKI_LsrTanka_From(ByRef PO_ErrMsg As String) As Integer

        'SQL文格納変数
        Dim SQLStr As New System.Text.StringBuilder

        ' Failure code until the statement succeeds.
        FncUpdate_WLZ21_SONEKI_LsrTanka_From = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '初期化
            SQLStr.Length = 0

            SQLStr.AppendLine("UPDATE WLZ21_SONEKI SET")
            SQLStr.AppendLine(" LSR_TANKA_FROM = ")
            ' The setting gunyCALC_LAST_SIR_TNK decides whether the price is computed from amount
            ' and quantity or read from the stored unit price columns of D32_SIR_BD.
            If gunyCALC_LAST_SIR_TNK = FKDef.genmCalcLastSirTnk.CalcTnk Then
                SQLStr.AppendLine(" CASE SH.TAX_PROC_FL  ")
                SQLStr.AppendLine(" WHEN 2 THEN  ")
                ' NULLIF turns a zero SUR into NULL so the division yields NULL instead of
                ' failing, and ISNULL then stores 0; for example KIN 1000 with SUR 4 gives 250,
                ' with SUR 0 gives 0.
                SQLStr.AppendLine(" ISNULL(SB.ZEIOFF / NULLIF(SB.SUR,0) ,0) ")
                SQLStr.AppendLine(" ELSE ")
                SQLStr.AppendLine(" ISNULL(SB.KIN / NULLIF(SB.SUR,0) ,0 )  ")
                SQLStr.AppendLine(" END ")
            Else
                ' Without computation, TAX_PROC_FL 2 selects SB.TANKA_ZEIOFF and any other value
                ' selects SB.TANKA, mirroring the choice between ZEIOFF and KIN above.
                SQLStr.AppendLine(" CASE SH.TAX_PROC_FL  ")
                SQLStr.AppendLine(" WHEN 2 THEN  ")
                SQLStr.AppendLine(" SB.TANKA_ZEIOFF  ")
                SQLStr.AppendLine(" ELSE ")
                SQLStr.AppendLine(" SB.TANKA  ")
                SQLStr.AppendLine(" END ")
            End If
            SQLStr.AppendLine("FROM")
            SQLStr.AppendLine(" WLZ21_SONEKI AS WK1 ")
            SQLStr.AppendLine("  INNER JOIN D32_SIR_BD AS SB ON ")
            ' The exact line is found by the DATA_NO and LINE_NO stored in the two earlier FROM
            ' steps, so both must have run first; rows without a matching detail line are not
            ' updated.
            SQLStr.AppendLine(" SB.LINE_NO = WK1.LSR_LINE_NO_FROM AND ")
            SQLStr.AppendLine(" SB.DATA_NO = WK1.LSR_DATA_NO_FROM AND ")
            SQLStr.AppendLine(" SB.KAISYA_CD = WK1.KAISYA_CD ")
            SQLStr.AppendLine("  INNER JOIN D31_SIR_HD AS SH ON ")
            SQLStr.AppendLine("  SH.DATA_NO = SB.DATA_NO AND ")
            SQLStr.AppendLine("  SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine("WHERE")
            ' Only '最終仕入' rows receive a price, which matches the rows the earlier steps filled.
            SQLStr.AppendLine(" WK1.TANA_HOU_NM = '最終仕入' AND")
            SQLStr.AppendLine(" WK1.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND WK1.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")

            '商品損益ワーク更新
            If gcnnMain.RunSql(SQLStr.ToString, 0) <> 0 Then
                'ユーザーメッセージ
                PO_ErrMsg = "在庫1次ワークの最終仕入単価更新に失敗しました。（数量）"
                Exit Function
            End If

            ' Success code after RunSql returned 0.
            FncUpdate_WLZ21_SONEKI_LsrTanka_From = 0

        Catch ex As Exception
            Dim objStFrm As StackFrame
            objStFrm = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 商品損益ワークの計算用金額を更新します(FROM)
    ''' </summary>
    ''' <remarks>商品損益ワークに計算用金額(From)を更新します。</remarks>
    Private Function FncUpdate_WLZ21_SONEKI_Zen_Zan_Kin_Kei_From(ByRef PO_ErrMsg As String) As Integer

        'SQL文格納変数
        Dim SQLStr As New System.Text.StringBuilder

        ' Failure code until the UPDATE completes.
        FncUpdate_WLZ21_SONEKI_Zen_Zan_Kin_Kei_From = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '初期化
            SQLStr.Length = 0

            SQLStr.AppendLine(" UPDATE WLZ21_SONEKI")
            SQLStr.AppendLine(" SET")
            ' ZEN_ZAN_KIN_KEI is chosen by TANA_HOU_NM; every branch except '倉庫移動平均' multiplies
            ' ZEN_ZAN_SUR by a unit price.
            SQLStr.AppendLine(" ZEN_ZAN_KIN_KEI =")
            ' Example: ZEN_ZAN_SUR 10 with HGEN_TNK_NUKI 100 gives 1000, so HGEN_TNK_NUKI must be
            ' filled by FncUpdate_WLZ21_SONEKI_Hgen_Tan_Nuki beforehand.
            SQLStr.AppendLine(" CASE WHEN TANA_HOU_NM = '標準原価' THEN  ")
            SQLStr.AppendLine(" (WLZ21_SONEKI.ZEN_ZAN_SUR * WLZ21_SONEKI.HGEN_TNK_NUKI)")
            SQLStr.AppendLine(" WHEN TANA_HOU_NM = '最終仕入' THEN")
            SQLStr.AppendLine(" CASE WHEN ")
            ' A last-purchase price of 0, which the computed form stores when SUR is 0, falls back
            ' to the standard price; for ZEN_ZAN_SUR 10, LSR_TANKA_FROM 120 gives 1200, while
            ' LSR_TANKA_FROM 0 with HGEN_TNK_NUKI 100 gives 1000.
            SQLStr.AppendLine(" WLZ21_SONEKI.LSR_TANKA_FROM = 0 THEN ")
            SQLStr.AppendLine(" (WLZ21_SONEKI.ZEN_ZAN_SUR * WLZ21_SONEKI.HGEN_TNK_NUKI)")
            SQLStr.AppendLine(" ELSE ")
            SQLStr.AppendLine(" (WLZ21_SONEKI.ZEN_ZAN_SUR * WLZ21_SONEKI.LSR_TANKA_FROM)")
            SQLStr.AppendLine(" END")
            ' The moving-average case takes the already computed ZEN_ZAN_KIN_IDOU directly instead
            ' of multiplying a quantity.
            SQLStr.AppendLine(" WHEN TANA_HOU_NM = '倉庫移動平均' THEN  ")
            SQLStr.AppendLine(" (WLZ21_SONEKI.ZEN_ZAN_KIN_IDOU)")
            ' Any other TANA_HOU_NM value is treated like '標準原価'.
            SQLStr.AppendLine(" ELSE ")
            SQLStr.AppendLine(" (WLZ21_SONEKI.ZEN_ZAN_SUR * WLZ21_SONEKI.HGEN_TNK_NUKI)")
            SQLStr.AppendLine(" END")
            SQLStr.AppendLine(" FROM M52_HIN AS M52")
            SQLStr.AppendLine(" WHERE")
            ' This statement covers every TANA_HOU_NM of this terminal's company rows, not only
            ' '最終仕入'.
            SQLStr.AppendLine(" WLZ21_SONEKI.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND")
            SQLStr.AppendLine(" WLZ21_SONEKI.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "'")

            '商品損益ワーク更新
            If gcnnMain.RunSql(SQLStr.ToString, 0) <> 0 Then
                'ユーザーメッセージ
                PO_ErrMsg = "商品損益ワーク計算用金額（FROM）の更新に失敗しました。"
                Exit Function
            End If

            FncUpdate_WLZ21_SONEKI_Zen_Zan_Kin_Kei_From = 0

        Catch ex As Exception
            Dim objStFrm As StackFrame
            objStFrm = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 商品損益ワークの標準原価単価を更新します
    ''' </summary>
    ''' <remarks>商品損益ワークに標準原価単価を更新します。</remarks>
    Private Function FncUpdate_WLZ21_SONEKI_Hgen_Tan_Nuki(ByRef PO_ErrMsg As String) As Integer

        'SQL文格納変数
        Dim SQLStr As New System.Text.StringBuilder

        ' Failure code until the UPDATE completes.
        FncUpdate_WLZ21_SONEKI_Hgen_Tan_Nuki = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '初期化
            SQLStr.Length = 0

            SQLStr.AppendLine(" UPDATE WLZ21_SONEKI")
            SQLStr.AppendLine(" SET")
            ' The correlated subquery copies HGEN_TNK_NUKI from M52_HIN for the same company and
            ' HIN_CD; a work row with no M52_HIN match gets NULL, because an empty subquery yields
            ' NULL.
            SQLStr.AppendLine(" HGEN_TNK_NUKI")
            SQLStr.AppendLine(" =(")
            SQLStr.AppendLine(" SELECT")
            SQLStr.AppendLine(" M52.HGEN_TNK_NUKI")
            SQLStr.AppendLine(" FROM M52_HIN AS M52")
            SQLStr.AppendLine(" WHERE")
            SQLStr.AppendLine(" M52.KAISYA_CD = WLZ21_SONEKI.KAISYA_CD AND")
            SQLStr.AppendLine(" M52.HIN_CD = WLZ21_SONEKI.HIN_CD AND")
            ' The company test inside the subquery repeats the outer WHERE and does not change
            ' which rows are updated.
            SQLStr.AppendLine(" WLZ21_SONEKI.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "')")
            SQLStr.AppendLine(" WHERE")
            ' Restricts the update to this terminal's rows for this company.
            SQLStr.AppendLine(" WLZ21_SONEKI.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND WLZ21_SONEKI.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")

            '商品損益ワーク更新
            If gcnnMain.RunSql(SQLStr.ToString, 0) <> 0 Then
                'ユーザーメッセージ
                PO_ErrMsg = "商品損益ワーク標準原価単価の更新に失敗しました。"
                Exit Function
            End If

            FncUpdate_WLZ21_SONEKI_Hgen_Tan_Nuki = 0

        Catch ex As Exception
            Dim objStFrm As StackFrame
            objStFrm = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 商品損益ワークに最終仕入日(To)を更新します
    ''' </summary>
    Private Function FncUpdate_WLZ21_SONEKI_LsrSirYmd_To(ByRef PO_ErrMsg As String) As Integer

        'SQL文格納変数
        Dim SQLStr As New System.Text.StringBuilder

        ' Failure code until the UPDATE completes.
        FncUpdate_WLZ21_SONEKI_LsrSirYmd_To = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '初期化
            SQLStr.Length = 0

            SQLStr.AppendLine("UPDATE WLZ21_SONEKI SET")
            ' First step of the TO chain; LSR_DATA_NO_TO, LSR_LINE_NO_TO and LSR_TANKA_TO all
            ' derive from the date stored here.
            SQLStr.AppendLine(" LSR_SIR_YMD_TO = S1.MAX_SIR_YMD ")
            SQLStr.AppendLine("FROM")
            SQLStr.AppendLine(" WLZ21_SONEKI AS WK1 ")
            SQLStr.AppendLine(" INNER JOIN (")
            SQLStr.AppendLine("SELECT")
            SQLStr.AppendLine(" WK.HIN_CD,")
            ' The date taken is the latest DEN_YMD among the product's qualifying lines, with
            ' TANKA_FL = 0 and a DENKU_CD whose TANKA_UPD_FL = 1.
            SQLStr.AppendLine(" MAX(SH.DEN_YMD) AS MAX_SIR_YMD ")
            SQLStr.AppendLine("FROM")
            SQLStr.AppendLine(" D31_SIR_HD AS SH ")
            SQLStr.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            SQLStr.AppendLine(" SB.TANKA_FL = 0 AND")
            SQLStr.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            SQLStr.AppendLine(" DN.TANKA_UPD_FL = 1 AND")
            SQLStr.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            ' Unlike the FROM chain, no existing date is required; any '最終仕入' row of this terminal
            ' can receive a date.
            SQLStr.AppendLine(" INNER JOIN WLZ21_SONEKI AS WK ON ")
            SQLStr.AppendLine(" WK.TANA_HOU_NM = '最終仕入' AND")
            SQLStr.AppendLine(" WK.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND ")
            SQLStr.AppendLine(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine("WHERE")
            ' Only slips dated on or before m_Joken.KikanTo count, so a purchase after the period
            ' end never becomes the TO date.
            SQLStr.AppendLine(" SH.DEN_YMD <= '" & EscapeSqlText(m_Joken.KikanTo) & "' AND")
            ' Company filter for the slips; the work rows are filtered again in the outer WHERE.
            SQLStr.AppendLine(" SH.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")
            SQLStr.AppendLine("  ")
            ' One row per product, so each work row receives at most one date; products with no
            ' qualifying slip up to KikanTo keep their previous LSR_SIR_YMD_TO.
            SQLStr.AppendLine("GROUP BY WK.HIN_CD ")
            SQLStr.AppendLine("  ) AS S1 ON ")
            ' Joining on HIN_CD alone applies the product's date to each of its work rows for this
            ' terminal and company.
            SQLStr.AppendLine(" S1.HIN_CD = WK1.HIN_CD ")
            SQLStr.AppendLine("WHERE ")
            SQLStr.AppendLine(" WK1.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND WK1.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")

            '商品損益ワーク更新
            If gcnnMain.RunSql(SQLStr.ToString, 0) <> 0 Then
                'ユーザーメッセージ
                PO_ErrMsg = "商品損益ワーク最終仕入日更新に失敗しました。"
                Exit Function
            End If

            FncUpdate_WLZ21_SONEKI_LsrSirYmd_To = 0

        Catch ex As Exception
            Dim objStFrm As StackFrame
            objStFrm = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 商品損益ワークの最終仕入ﾃﾞｰﾀNoを更新します(TO)
    ''' </summary>
    ''' <remarks>商品損益ワークに最終仕入ﾃﾞｰﾀNo(TO)を更新します。</remarks>
    Private Function FncUpdate_WLZ21_SONEKI_LsrDataNo_To(ByRef PO_ErrMsg As String) As Integer

        'SQL文格納変数
        Dim SQLStr As New System.Text.StringBuilder

        ' Failure code until the UPDATE completes.
        FncUpdate_WLZ21_SONEKI_LsrDataNo_To = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '初期化
            SQLStr.Length = 0

            SQLStr.AppendLine("UPDATE WLZ21_SONEKI SET")
            ' Same selection as the FROM version, driven by LSR_SIR_YMD_TO: latest CHG_YMD on that
            ' date, then the highest DATA_NO among slips with that CHG_YMD.
            SQLStr.AppendLine(" LSR_DATA_NO_TO = S1.MAX_DATA_NO ")
            SQLStr.AppendLine("FROM")
            SQLStr.AppendLine(" WLZ21_SONEKI AS WK1 ")
            SQLStr.AppendLine(" INNER JOIN (")
            SQLStr.AppendLine("SELECT")
            SQLStr.AppendLine(" S2.HIN_CD,")
            SQLStr.AppendLine(" MAX(SH.DATA_NO) AS MAX_DATA_NO ")
            SQLStr.AppendLine("FROM")
            SQLStr.AppendLine(" D31_SIR_HD AS SH ")
            SQLStr.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            SQLStr.AppendLine(" SB.TANKA_FL = 0 AND")
            SQLStr.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            ' S2 gives, per product, the latest CHG_YMD among qualifying slips whose DEN_YMD
            ' equals the row's LSR_SIR_YMD_TO.
            SQLStr.AppendLine(" INNER JOIN (")
            SQLStr.AppendLine("SELECT")
            SQLStr.AppendLine(" WK.HIN_CD,")
            SQLStr.AppendLine(" MAX(SH.CHG_YMD) AS MAX_CHG_YMD ")
            SQLStr.AppendLine("FROM")
            SQLStr.AppendLine(" D31_SIR_HD AS SH ")
            SQLStr.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            SQLStr.AppendLine(" SB.TANKA_FL = 0 AND")
            SQLStr.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            SQLStr.AppendLine(" DN.TANKA_UPD_FL = 1 AND")
            SQLStr.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine(" INNER JOIN WLZ21_SONEKI AS WK ON ")
            SQLStr.AppendLine(" WK.TANA_HOU_NM = '最終仕入' AND")
            ' Rows whose LSR_SIR_YMD_TO stayed blank because no slip qualified up to KikanTo are
            ' excluded here.
            SQLStr.AppendLine(" RTRIM(WK.LSR_SIR_YMD_TO) <> '' AND")
            SQLStr.AppendLine(" WK.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND ")
            SQLStr.AppendLine(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine("WHERE")
            ' AppendLine puts each fragment on its own line, so the newline serves as the
            ' separator in this statement.
            SQLStr.AppendLine(" SH.DEN_YMD = WK.LSR_SIR_YMD_TO AND ")
            SQLStr.AppendLine(" SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine("  ")
            SQLStr.AppendLine("GROUP BY WK.HIN_CD ")
            SQLStr.AppendLine("  ) AS S2 ON ")
            ' Lines are matched back by product and change date; if several slips share the latest
            ' CHG_YMD, the MAX below keeps the highest DATA_NO.
            SQLStr.AppendLine(" S2.HIN_CD = SB.HIN_CD AND ")
            SQLStr.AppendLine(" S2.MAX_CHG_YMD = SH.CHG_YMD ")
            SQLStr.AppendLine("WHERE ")
            SQLStr.AppendLine(" SH.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")
            SQLStr.AppendLine("GROUP BY S2.HIN_CD ")
            SQLStr.AppendLine("  ) AS S1 ON ")
            SQLStr.AppendLine(" S1.HIN_CD = WK1.HIN_CD ")
            SQLStr.AppendLine("WHERE ")
            SQLStr.AppendLine(" WK1.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND WK1.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")

            '商品損益ワーク更新
            If gcnnMain.RunSql(SQLStr.ToString, 0) <> 0 Then
                'ユーザーメッセージ
                PO_ErrMsg = "商品損益ワークの最終仕入ﾃﾞｰﾀNo更新に失敗しました。"
                Exit Function
            End If

            ' Success code after RunSql returned 0.
            FncUpdate_WLZ21_SONEKI_LsrDataNo_To = 0

        Catch ex As Exception
            Dim objStFrm As StackFrame
            objStFrm = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 商品損益ワークの最終仕入行No更新します(TO)
    ''' </summary>
    ''' <remarks>商品損益ワークの最終仕入行No(TO)を更新します。</remarks>
    Private Function FncUpdate_WLZ21_SONEKI_LsrLineNo_To(ByRef PO_ErrMsg As String) As Integer

        'SQL文格納変数
        Dim SQLStr As New System.Text.StringBuilder

        ' Failure code until the UPDATE completes.
        FncUpdate_WLZ21_SONEKI_LsrLineNo_To = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '初期化
            SQLStr.Length = 0

            SQLStr.AppendLine("UPDATE WLZ21_SONEKI SET")
            ' Needs LSR_DATA_NO_TO from FncUpdate_WLZ21_SONEKI_LsrDataNo_To and stores the
            ' product's highest LINE_NO on that slip.
            SQLStr.AppendLine(" LSR_LINE_NO_TO = S1.MAX_LINE_NO ")
            SQLStr.AppendLine("FROM")
            SQLStr.AppendLine(" WLZ21_SONEKI AS WK1 ")
            SQLStr.AppendLine(" INNER JOIN (")
            SQLStr.AppendLine("SELECT")
            SQLStr.AppendLine(" WK.HIN_CD,")
            'ＴＯ行番号の取得SQL
            SQLStr.AppendLine(" MAX(SB.LINE_NO) AS MAX_LINE_NO ")
            SQLStr.AppendLine("FROM")
            SQLStr.AppendLine(" D31_SIR_HD AS SH ")
            SQLStr.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            SQLStr.AppendLine(" SB.TANKA_FL = 0 AND")
            SQLStr.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            SQLStr.AppendLine(" DN.TANKA_UPD_FL = 1 AND")
            SQLStr.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine(" INNER JOIN WLZ21_SONEKI AS WK ON ")
            SQLStr.AppendLine(" WK.TANA_HOU_NM = '最終仕入' AND")
            ' A still-zero LSR_DATA_NO_TO marks a product without a chosen slip, and such rows are
            ' skipped.
            SQLStr.AppendLine(" RTRIM(WK.LSR_DATA_NO_TO) <> 0 AND")
            ' Keeps the line search inside the slip chosen in the previous step.
            SQLStr.AppendLine(" WK.LSR_DATA_NO_TO = SB.DATA_NO AND")
            SQLStr.AppendLine(" WK.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND ")
            SQLStr.AppendLine(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine("WHERE")
            SQLStr.AppendLine(" SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine("GROUP BY WK.HIN_CD ")
            SQLStr.AppendLine("  ) AS S1 ON ")
            SQLStr.AppendLine(" S1.HIN_CD = WK1.HIN_CD ")
            SQLStr.AppendLine("WHERE ")
            SQLStr.AppendLine(" WK1.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND WK1.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")

            '商品損益ワーク更新
            If gcnnMain.RunSql(SQLStr.ToString, 0) <> 0 Then
                'ユーザーメッセージ
                PO_ErrMsg = "商品損益ワークの最終仕入行No更新に失敗しました。（TO）"
                Exit Function
            End If

            ' Success code after RunSql returned 0.
            FncUpdate_WLZ21_SONEKI_LsrLineNo_To = 0

        Catch ex As Exception
            Dim objStFrm As StackFrame
            objStFrm = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 商品損益ワークに最終仕入単価を更新します(TO)
    ''' </summary>
    ''' <remarks>商品損益ワークに最終仕入単価(To)を更新します。</remarks>
    Private Function FncUpdate_WLZ21_SONEKI_LsrTanka_To(ByRef PO_ErrMsg As String) As Integer

        'SQL文格納変数
        Dim SQLStr As New System.Text.StringBuilder

        ' Failure code until the UPDATE completes.
        FncUpdate_WLZ21_SONEKI_LsrTanka_To = -255

        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '初期化
            SQLStr.Length = 0

            SQLStr.AppendLine("UPDATE WLZ21_SONEKI SET")
            SQLStr.AppendLine(" LSR_TANKA_TO = ")

            ' Same pricing rule as FncUpdate_WLZ21_SONEKI_LsrTanka_From, so the FROM and TO prices
            ' always follow the same gunyCALC_LAST_SIR_TNK setting.
            If gunyCALC_LAST_SIR_TNK = FKDef.genmCalcLastSirTnk.CalcTnk Then
                SQLStr.AppendLine(" CASE SH.TAX_PROC_FL  ")
                SQLStr.AppendLine(" WHEN 2 THEN  ")
                SQLStr.AppendLine(" ISNULL(SB.ZEIOFF / NULLIF(SB.SUR,0) ,0) ")
                SQLStr.AppendLine(" ELSE ")
                SQLStr.AppendLine(" ISNULL(SB.KIN / NULLIF(SB.SUR,0) ,0 )  ")
                SQLStr.AppendLine(" END ")
            Else
                SQLStr.AppendLine(" CASE SH.TAX_PROC_FL  ")
                SQLStr.AppendLine(" WHEN 2 THEN  ")
                SQLStr.AppendLine(" SB.TANKA_ZEIOFF  ")
                SQLStr.AppendLine(" ELSE ")
                SQLStr.AppendLine(" SB.TANKA  ")
                SQLStr.AppendLine(" END ")
            End If

            SQLStr.AppendLine("FROM")
            SQLStr.AppendLine(" WLZ21_SONEKI AS WK1 ")
            SQLStr.AppendLine("  INNER JOIN D32_SIR_BD AS SB ON ")
            ' The detail line is located by the TO DATA_NO and LINE_NO, so
            ' FncUpdate_WLZ21_SONEKI_LsrDataNo_To and FncUpdate_WLZ21_SONEKI_LsrLineNo_To must run
            ' before this step.
            SQLStr.AppendLine(" SB.LINE_NO = WK1.LSR_LINE_NO_TO AND ")
            SQLStr.AppendLine(" SB.DATA_NO = WK1.LSR_DATA_NO_TO AND ")
            SQLStr.AppendLine(" SB.KAISYA_CD = WK1.KAISYA_CD ")
            SQLStr.AppendLine("  INNER JOIN D31_SIR_HD AS SH ON ")
            SQLStr.AppendLine("  SH.DATA_NO = SB.DATA_NO AND ")
            SQLStr.AppendLine("  SH.KAISYA_CD = SB.KAISYA_CD ")
            SQLStr.AppendLine("WHERE")
            SQLStr.AppendLine(" WK1.TANA_HOU_NM = '最終仕入' AND")
            SQLStr.AppendLine(" WK1.TANID = '" & EscapeSqlText(gstrTanmatu) & "' AND WK1.KAISYA_CD = '" & EscapeSqlText(CompanyCode) & "' ")

            '商品損益ワーク更新
            If gcnnMain.RunSql(SQLStr.ToString, 0) <> 0 Then
                'ユーザーメッセージ
                PO_ErrMsg = "商品損益ワークの最終仕入単価更新に失敗しました。（TO）"
                Exit Function
            End If

            ' Success code after RunSql returned 0.
            FncUpdate_WLZ21_SONEKI_LsrTanka_To = 0

        Catch ex As Exception
            Dim objStFrm As StackFrame
            objStFrm = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStFrm.GetMethod.ReflectedType.ToString & vbCrLf & objStFrm.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' SQL文字列リテラル内に埋め込む値の単一引用符を二重化します
    ''' </summary>
    Private Function EscapeSqlText(ByVal value As String) As String
        ' Nothing becomes an empty string, so the spliced literal is just two quotes rather than
        ' the text of Nothing.
        If value Is Nothing Then
            Return ""
        End If
        ' Doubling each single quote keeps the value inside its quoted literal: ab'c becomes
        ' ab''c, which the database reads back as ab'c.
        Return value.Replace("'", "''")
    End Function
#End Region
End Module
