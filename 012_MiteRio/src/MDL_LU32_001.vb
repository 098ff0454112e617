''' <summary>
''' Builds the data for an advance-receipt (前受) balance list per billing code in three SQL passes
''' over work tables, and holds the conditions that drive them. FncMakeWkTbl_1 turns the conditions
''' in m_Joken into the shared WHERE fragment m_JokenSql, clears WLU32_MAEURI_1, inserts an
''' opening-balance row and one row per amount kind for each billing code, then fills totals and
''' balances on each row. FncMakeWkTbl_2 rebuilds WLU32_MAEURI_2 by summing those rows per billing
''' code, adds customer master data and a grouping column, then deletes zero rows as the flags ask.
''' GetData reads WLU32_MAEURI_2 back as customer rows, optional group totals and one company total,
''' in print order. The three must run in that order because each one reads the table the one before
''' it wrote, and every statement is limited to the rows of FK01.gstrTanmatu and FK01.gstrKaiCd.
''' </summary>
Module MDL_LU32_001
    ''' <summary>
    ''' Output conditions for one run. The SQL builders read them through m_Joken. Because this is a
    ''' Structure, assignment copies it, so a change made to a copy never reaches the values those
    ''' builders read.
    ''' </summary>
    Public Structure Joken

        '-----------------------------------------------------------------------------------
        '   パラメータ初期設定
        Sub Initialize()

            ' Resets every condition to its default; the caller then overwrites what the user
            ' entered. Tyohyo starts at Cd, so by default there is no grouping column and no group
            ' subtotals.
            Me.Tyohyo = TyohyoSyu.Cd

            ' The period stays empty here, but FncMakeWk1_UriNyknData compares TUR.DEN_YMD against
            ' both ends, so they must be filled in before the work tables are built.
            Me.KikanFr = ""
            Me.KikanTo = ""

            ' An empty bound adds no predicate in SubMakeJokenSql, so leaving both empty means no
            ' billing-code range at all.
            Me.SeqskCdFr = ""
            Me.SeqskCdTo = ""

            Me.TokTanCd = ""
            Me.TokTikuCd = ""

            Me.TokskKbn1 = ""
            Me.TokskKbn2 = ""
            Me.TokskKbn3 = ""
            Me.TokskKbn4 = ""
            Me.TokskKbn5 = ""

            ' The office condition is preset from FK01.gstrInpJigyou only when the initial-office
            ' setting equals LoginJigyou; otherwise it stays empty and adds no TK.JIGYOU_CD
            ' filter.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                Me.TokJigyouCd = FK01.gstrInpJigyou
            Else
                Me.TokJigyouCd = ""
            End If

            ' This tax method decides, inside FncMakeWk1_UriNyknData, whether the tax amount is
            ' taken from TUR.ZEI (Gyou) or from TUR.IKKATUZEI (any other value).
            Me.ZeiSyutuHou = FK01.gunyZEI_SANSYUTU

            ' With the defaults Jogai_Hassei0 = True and Jogai_All0 = True, FncMakeWkTbl_2 drops
            ' every billing code with no activity in the period. The all-zero delete then finds
            ' nothing more, because its rows are a subset of the ones already deleted.
            Me.Jogai_Hassei0 = True
            Me.Jogai_StartZan0 = False
            Me.Jogai_EndZan0 = False
            Me.Jogai_All0 = True

            ' The default Nomi makes SubMakeJokenSql keep only customers with TK.TOKSK_SYUBETU =
            ' 1.
            Me.Jisya = JisyaSyuturyoku.Nomi

            ' False selects the condensed column set in the three GetData SQL builders, where
            ' several amount columns are added together into one.
            Me.DenkuSyosai = False

            Me.Taisyo = Taisyo.Mae

        End Sub

        '-----------------------------------------------------------------------------------
        '   パラメータ

        '   条件フィールド
        Dim Tyohyo As TyohyoSyu             '帳票種類
        ''' <summary>
        ''' In a Structure, Dim gives Public access, so every field below can be set directly by
        ''' code outside the structure. The period strings are put into SQL as text literals and
        ''' compared against TUR.DEN_YMD.
        ''' </summary>
        Dim KikanFr As String               '会計期間開始月日
        Dim KikanTo As String               '会計期間終了月日
        ''' <summary>
        ''' Inclusive bounds on ZAN.SEQSK_CD (&gt;= and &lt;=). Single quotes are doubled before the
        ''' value goes into the SQL literal.
        ''' </summary>
        Dim SeqskCdFr As String             '請求先コード開始
        Dim SeqskCdTo As String             '請求先コード終了
        Dim TokTanCd As String              '営業担当者コード
        Dim TokTikuCd As String             '地区コード
        ''' <summary>
        ''' Each non-empty customer class becomes an equality test on TK.TOKSK_KBN1 to
        ''' TK.TOKSK_KBN5, with the value passed through Com06.Com06_ForSql.
        ''' </summary>
        Dim TokskKbn1 As String             '得意先区分１
        Dim TokskKbn2 As String             '得意先区分２
        Dim TokskKbn3 As String             '得意先区分３
        Dim TokskKbn4 As String             '得意先区分４
        Dim TokskKbn5 As String             '得意先区分５
        ''' <summary>
        ''' Matched against TK.JIGYOU_CD when not empty.
        ''' </summary>
        Dim TokJigyouCd As String           '事業所コード
        ''' <summary>
        ''' Compared only with FKDef.genmZeiSansyutu.Gyou; every other value takes the IKKATUZEI
        ''' branch.
        ''' </summary>
        Dim ZeiSyutuHou As FKDef.genmZeiSansyutu    '消費税算出方法
        ''' <summary>
        ''' These four flags each switch on one optional DELETE in FncMakeWkTbl_2. The child-row
        ''' delete and the SIYO_KBN delete run regardless of them.
        ''' </summary>
        Dim Jogai_Hassei0 As Boolean     '発生０除外フラグ
        Dim Jogai_StartZan0 As Boolean   '期首残高０除外フラグ
        Dim Jogai_EndZan0 As Boolean     '期末残高０除外フラグ
        Dim Jogai_All0 As Boolean        '同時に全て０除外フラグ
        ''' <summary>
        ''' Ari adds no filter, Nasi excludes TOKSK_SYUBETU = 1, and Nomi keeps only TOKSK_SYUBETU =
        ''' 1.
        ''' </summary>
        Dim Jisya As JisyaSyuturyoku        '自社出力区分
        ''' <summary>
        ''' Switches GetData between the condensed and the detailed amount columns.
        ''' </summary>
        Dim DenkuSyosai As Boolean          '伝区内訳表示フラグ
        Dim Taisyo As Taisyo                '対象区分
    End Structure

    ''' <summary>
    ''' The layout decides three things: the grouping column written into WLU32_MAEURI_2 (none for
    ''' Cd and Kana, the class-1 code for Bnr1*, the sales person for Tanto*, the district for
    ''' Tiku), whether GetData adds group subtotals (every layout except Cd and Kana), and the last
    ''' sort key (TOKSK_KM for the *Kana layouts, SEQSK_CD otherwise).
    ''' </summary>
    Enum TyohyoSyu
        Cd
        Bnr1
        Tanto
        Kana
        Bnr1Kana
        TantoKana
        Tiku
    End Enum

    '   自社出力区分
    Public Enum JisyaSyuturyoku
        ''' <summary>
        ''' With Ari, SubMakeJokenSql adds no TOKSK_SYUBETU predicate.
        ''' </summary>
        Ari         '有り
        Nasi        '無し
        Nomi        'のみ
    End Enum

    '   対象区分
    Enum Taisyo
        Mae     '前受のみ
        Uri     '売上残含む
        All     '関連得意も含む
    End Enum

    '   金額区分
    Enum KinKbn
        ''' <summary>
        ''' The members number from 0 to 15 in declaration order, and FncMakeWk1_UriNyknData loops
        ''' over exactly that range. A new member must go inside the range and needs a case in all
        ''' four Select blocks there, or the INSERT column list and its values fall out of step.
        ''' </summary>
        Uriage          '　売上合計
        Henpin          '　返品合計
        Nebiki          '　値引合計
        Keihi           '　経費
        Urizei          '　売上消費税合計
        GenUriTotal     '　現売上合計
        NyuGenkin       '　入金現金
        NyuKogitte      '　入金小切手
        NyuFurikomi     '　入金振込
        NyuTesuuryou    '　入金手数料
        NyuTegata       '入金手形
        NyuNebiki       '　入金値引
        NyuMaeFuri      '　入金前受振替
        NyuSousai       '　入金相殺
        ''' <summary>
        ''' Unlike the others, these two are summed over the dates after the stored balance date and
        ''' before KikanFr. They feed the brought-forward balance, not the period amounts.
        ''' </summary>
        ZanUrikake      '売掛残
        ZanNyukin       '売掛残金入金
    End Enum

    '   ワーク１更新用文字列
    Public m_JokenSql As New System.Text.StringBuilder


    ''' <summary>
    ''' Runs one SELECT over WLU32_MAEURI_2 and fills PO_ds with the print-ready rows. It returns 0
    ''' on success; on failure it returns -255 and PO_ErrMsg holds the text. FncMakeWkTbl_2 must
    ''' have filled the table first.
    ''' </summary>
    Public Function GetData(ByRef PO_ds As DataSet,
                            ByRef PO_ErrMsg As String) As Integer

        '========================================================================================
        'NAME :GetData
        'Parameter : PO_ds As Dataset    データセット
        '            PO_ErrMsg As String  エラーメッセージ
        'Return    : 0:正常終了、 0以外:エラー
        'DATE      : 2018.01.16
        'MEMO      : 
        '========================================================================================
        Dim w_strSQL As New System.Text.StringBuilder
        ' Left at -255 unless every step succeeds, so any Exit Try or exception reports failure.
        Dim w_intRtn As Integer = -255
        '------------------------------------------------------------------------------
        '   前受残高一覧データの取得
        '------------------------------------------------------------------------------
        Try
            '変数初期化
            PO_ErrMsg = ""

            '------------------------------------------------------------------------------
            '   SQL文作成
            '------------------------------------------------------------------------------
            w_strSQL.Length = 0
            ' The union is wrapped in a derived table so that one ORDER BY sorts customer rows,
            ' group totals and the company total together.
            w_strSQL.AppendLine("SELECT * FROM (")
            w_strSQL.AppendLine(SubMakeSql_GetToksk())
            ' UNION pairs columns by position and takes column names from the first branch. All
            ' three builders must therefore return the same number of columns in the same order
            ' for the same DenkuSyosai value, which they do with 17 columns in condensed mode and
            ' 23 in detail mode.
            w_strSQL.AppendLine("UNION ")

            ' For Cd and Kana, FncMakeWk2_FromWk1 gives every row the same blank GROUP_CD, so a
            ' group subtotal would only repeat the company total and is left out.
            If m_Joken.Tyohyo <> TyohyoSyu.Cd And m_Joken.Tyohyo <> TyohyoSyu.Kana Then
                w_strSQL.AppendLine(SubMakeSql_GetGroupKei())
                w_strSQL.AppendLine("UNION ")
            End If

            ' The company total is always added, even when WLU32_MAEURI_2 has no rows for this
            ' terminal and company.
            w_strSQL.AppendLine(SubMakeSql_GetKaisyaKei())
            w_strSQL.AppendLine(") AS A ")
            ' Customer rows carry keys (0,0), group totals (0,1) and the company total (10,10). So
            ' for group 'A' with codes 001 and 002 the order is 0/A/0/001, 0/A/0/002, 0/A/1 (the
            ' 'A' total), then the other groups, and last the row with SORT_KEY1 = 10.
            w_strSQL.AppendLine(" ORDER BY SORT_KEY1, GROUP_CD, SORT_KEY2, ")

            ' The final key is the kana name for the three *Kana layouts and the billing code for
            ' every other layout. Group and company rows fill these slots with '' or a full-width
            ' space, but their sort keys already place them.
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Kana, TyohyoSyu.Bnr1Kana, TyohyoSyu.TantoKana
                    w_strSQL.AppendLine(" TOKSK_KM ")
                Case Else
                    w_strSQL.AppendLine(" SEQSK_CD ")
            End Select

            '------------------------------------------------------------------------------
            '   SQL実行
            '------------------------------------------------------------------------------
            If FK01.gcnnMain.ExecuteAdapter(w_strSQL.ToString, PO_ds, "") < 0 Then
                ' ExecuteAdapter returning a negative value counts as failure. Any other value,
                ' zero rows included, counts as success.
                PO_ErrMsg = "前受残高一覧データの読み込みに失敗しました"
                Exit Try
            End If
            ' Reached only when the query ran, so 0 means PO_ds was filled, even if with no rows.
            w_intRtn = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message ends with this
            ' module's type name and "GetData".
            Dim st As New StackTrace
            Dim f As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & f.GetMethod.ReflectedType.ToString & vbCrLf & f.GetMethod.Name
        End Try
        ' A function's own name acts as its return variable in VB, so this returns w_intRet.
        GetData = w_intRtn
    End Function

    ''' <summary>
    ''' Returns the UNION branch for single customer rows. It reads WLU32_MAEURI_2 as filled by
    ''' FncMakeWkTbl_2, and the column shape follows m_Joken.DenkuSyosai.
    ''' </summary>
    Public Function SubMakeSql_GetToksk() As String
        '========================================================================================
        'NAME :SubMakeSql_GetToksk
        'Parameter : なし
        'Return    : 得意先行のSQL文
        'DATE      : 2018.01.16
        'MEMO      : 
        '========================================================================================
        Dim w_strSQL As New System.Text.StringBuilder

        w_strSQL.Length = 0
        w_strSQL.AppendLine("SELECT ")
        ' The (0,0) keys place each customer before its group total (0,1) and before the company
        ' total (10,10).
        w_strSQL.AppendLine("0 AS SORT_KEY1, ")
        w_strSQL.AppendLine("0 AS SORT_KEY2, ")
        w_strSQL.AppendLine("WK.GROUP_CD, ")
        w_strSQL.AppendLine("WK.GROUP_RM, ")
        w_strSQL.AppendLine("WK.SEQSK_CD, ")
        w_strSQL.AppendLine("WK.TOKSK_RM, ")
        w_strSQL.AppendLine("WK.TOKSK_KM, ")
        w_strSQL.AppendLine("WK.ZEN_ZAN, ")

        ' In condensed mode the four sales parts become one column. For example URI_URIAGE 10000,
        ' URI_HENPIN -1000, URI_NEBIKI -500 and URI_KEIHI 0 give URI_NUKI 8500. The four cash-type
        ' receipts are merged the same way into NYK_GENYOKIN.
        If m_Joken.DenkuSyosai = False Then
            w_strSQL.AppendLine("(WK.URI_URIAGE + WK.URI_HENPIN + WK.URI_NEBIKI + WK.URI_KEIHI) AS URI_NUKI, ")
            w_strSQL.AppendLine("WK.URI_ZEI, ")
            w_strSQL.AppendLine("WK.URI_GOKEI, ")
            w_strSQL.AppendLine("(WK.NYK_GENKIN + WK.NYK_KOGITTE + WK.NYK_FURIKOMI + WK.NYK_TESUURYOU) AS NYK_GENYOKIN, ")
            w_strSQL.AppendLine("WK.NYK_TEGATA, ")
            w_strSQL.AppendLine("WK.NYK_NEBIKI, ")
            ' Both modes show the prepayment transfer NYK_MAEFURI added into NYK_SOUSAI, so even
            ' the detailed layout has no separate column for it.
            w_strSQL.AppendLine("(WK.NYK_SOUSAI + WK.NYK_MAEFURI) AS NYK_SOUSAI, ")
            w_strSQL.AppendLine("WK.NYK_GOKEI, ")
        Else
            ' The detailed mode lists each sales and receipt kind on its own, giving 14 amount
            ' columns in place of 8.
            w_strSQL.AppendLine("WK.URI_URIAGE, ")
            w_strSQL.AppendLine("WK.URI_HENPIN, ")
            w_strSQL.AppendLine("WK.URI_NEBIKI, ")
            w_strSQL.AppendLine("WK.URI_KEIHI, ")
            w_strSQL.AppendLine("WK.URI_ZEI, ")
            w_strSQL.AppendLine("WK.URI_GOKEI, ")
            w_strSQL.AppendLine("WK.NYK_GENKIN, ")
            w_strSQL.AppendLine("WK.NYK_KOGITTE, ")
            w_strSQL.AppendLine("WK.NYK_FURIKOMI, ")
            w_strSQL.AppendLine("WK.NYK_TESUURYOU, ")
            w_strSQL.AppendLine("WK.NYK_TEGATA, ")
            w_strSQL.AppendLine("WK.NYK_NEBIKI, ")
            w_strSQL.AppendLine("(WK.NYK_SOUSAI + WK.NYK_MAEFURI) AS NYK_SOUSAI, ")
            w_strSQL.AppendLine("WK.NYK_GOKEI, ")
        End If

        ' KON_ZAN is the last column in all three branches. Any column added before it must be
        ' added at the same position in the other two builders.
        w_strSQL.AppendLine("WK.KON_ZAN ")
        w_strSQL.AppendLine("FROM WLU32_MAEURI_2 AS WK ")
        ' The inner join to M32_TOKSK drops any work row whose customer code has no master row for
        ' the same company.
        w_strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
        w_strSQL.AppendLine(" TK.TOKSK_CD = WK.TOKSK_CD AND TK.KAISYA_CD = WK.KAISYA_CD ")
        w_strSQL.AppendLine("WHERE ")
        ' Only the rows this terminal and company wrote are read. Rows other runs left under other
        ' TANID values are not read.
        w_strSQL.AppendLine(" WK.TANID = '" & FK01.gstrTanmatu & "' AND WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return w_strSQL.ToString()

    End Function


    ''' <summary>
    ''' Returns the UNION branch with one subtotal row per grouping code. GetData uses it only for
    ''' the grouped layouts, and its columns line up with SubMakeSql_GetToksk by position.
    ''' </summary>
    Public Function SubMakeSql_GetGroupKei() As String
        '========================================================================================
        'NAME :SubMakeSql_GetGroupKei
        'Parameter : なし
        'Return    : グループ計のSQL文
        'DATE      : 2018.01.16
        'MEMO      : 
        '========================================================================================
        Dim w_strSQL As New System.Text.StringBuilder

        w_strSQL.Length = 0
        w_strSQL.AppendLine("SELECT ")
        ' SORT_KEY2 = 1 sorts this subtotal after the customers of its own group, which carry 0.
        w_strSQL.AppendLine("0 AS SORT_KEY1, ")
        w_strSQL.AppendLine("1 AS SORT_KEY2, ")
        w_strSQL.AppendLine("WK.GROUP_CD, ")
        w_strSQL.AppendLine("WK.GROUP_RM, ")
        ' An empty code sits in the slot of the customer branch's SEQSK_CD. Under the union this
        ' column takes the name SEQSK_CD.
        w_strSQL.AppendLine("'' AS TOKSK_CD, ")
        ' The label is built in SQL from the group name. A NULL GROUP_RM makes the whole label
        ' NULL under the default string-concatenation rules.
        w_strSQL.AppendLine("('＊　' + WK.GROUP_RM + '計　＊') AS TOKSK_RM, ")
        w_strSQL.AppendLine("'' AS TOKSK_KM, ")
        ' Each amount is summed over all customers of the group, and the composite columns add
        ' sums of the parts: for two customers with URI_URIAGE 5000 and 3000 and the other sales
        ' parts 0, URI_NUKI is 8000.
        w_strSQL.AppendLine("SUM(WK.ZEN_ZAN) AS ZEN_ZAN, ")

        ' Follows the same DenkuSyosai switch as the customer branch, which keeps the column
        ' counts equal for the UNION.
        If m_Joken.DenkuSyosai = False Then
            w_strSQL.AppendLine("(SUM(WK.URI_URIAGE) + SUM(WK.URI_HENPIN) + SUM(WK.URI_NEBIKI) + SUM(WK.URI_KEIHI)) AS URI_NUKI, ")
            w_strSQL.AppendLine("SUM(WK.URI_ZEI), ")
            w_strSQL.AppendLine("SUM(WK.URI_GOKEI), ")
            w_strSQL.AppendLine("(SUM(WK.NYK_GENKIN) + SUM(WK.NYK_KOGITTE) + SUM(WK.NYK_FURIKOMI) + SUM(WK.NYK_TESUURYOU)) AS NYK_GENYOKIN, ")
            w_strSQL.AppendLine("SUM(WK.NYK_TEGATA), ")
            w_strSQL.AppendLine("SUM(WK.NYK_NEBIKI), ")
            w_strSQL.AppendLine("(SUM(WK.NYK_SOUSAI) + SUM(WK.NYK_MAEFURI)) AS NYK_SOUSAI, ")
            w_strSQL.AppendLine("SUM(WK.NYK_GOKEI), ")
        Else
            w_strSQL.AppendLine("SUM(WK.URI_URIAGE), ")
            w_strSQL.AppendLine("SUM(WK.URI_HENPIN), ")
            w_strSQL.AppendLine("SUM(WK.URI_NEBIKI), ")
            w_strSQL.AppendLine("SUM(WK.URI_KEIHI), ")
            w_strSQL.AppendLine("SUM(WK.URI_ZEI), ")
            w_strSQL.AppendLine("SUM(WK.URI_GOKEI), ")
            w_strSQL.AppendLine("SUM(WK.NYK_GENKIN), ")
            w_strSQL.AppendLine("SUM(WK.NYK_KOGITTE), ")
            w_strSQL.AppendLine("SUM(WK.NYK_FURIKOMI), ")
            w_strSQL.AppendLine("SUM(WK.NYK_TESUURYOU), ")
            w_strSQL.AppendLine("SUM(WK.NYK_TEGATA), ")
            w_strSQL.AppendLine("SUM(WK.NYK_NEBIKI), ")
            w_strSQL.AppendLine("(SUM(WK.NYK_SOUSAI) + SUM(WK.NYK_MAEFURI)) AS NYK_SOUSAI, ")
            w_strSQL.AppendLine("SUM(WK.NYK_GOKEI), ")
        End If

        w_strSQL.AppendLine("SUM(WK.KON_ZAN) ")
        w_strSQL.AppendLine("FROM WLU32_MAEURI_2 AS WK ")
        w_strSQL.AppendLine("WHERE ")
        w_strSQL.AppendLine(" WK.TANID = '" & FK01.gstrTanmatu & "' AND WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        ' Grouping on both code and name gives one subtotal per distinct pair. Rows of one code
        ' with different names would give more than one subtotal.
        w_strSQL.AppendLine("GROUP BY WK.GROUP_CD, WK.GROUP_RM ")

        Return w_strSQL.ToString()

    End Function

    ''' <summary>
    ''' Returns the UNION branch for the single company-wide total row over all of this terminal's
    ''' work rows.
    ''' </summary>
    Public Function SubMakeSql_GetKaisyaKei() As String
        '========================================================================================
        'NAME :SubMakeSql_GetKaisyaKei
        'Parameter : なし
        'Return    : 合計のSQL文
        'DATE      : 2018.01.16
        'MEMO      : 
        '========================================================================================
        Dim w_strSQL As New System.Text.StringBuilder

        w_strSQL.Length = 0
        w_strSQL.AppendLine("SELECT ")
        ' SORT_KEY1 = 10 is larger than the 0 used by every other branch, so this row always sorts
        ' last.
        w_strSQL.AppendLine("10 AS SORT_KEY1, ")
        w_strSQL.AppendLine("10 AS SORT_KEY2, ")
        w_strSQL.AppendLine("'' AS GROUP_CD, ")
        w_strSQL.AppendLine("'' AS GROUP_RM, ")
        ' A full-width space, not an empty string, fills the code slot of this row.
        w_strSQL.AppendLine("'　' AS TOKSK_CD, ")
        ' The label embeds FK01.gstrKaiRyk directly into the SQL string literal.
        w_strSQL.AppendLine("('＊　" & FK01.gstrKaiRyk & "計　＊') AS TOKSK_RM, ")
        w_strSQL.AppendLine("'' AS TOKSK_KM, ")
        w_strSQL.AppendLine("SUM(WK.ZEN_ZAN) AS ZEN_ZAN, ")

        If m_Joken.DenkuSyosai = False Then
            w_strSQL.AppendLine("(SUM(WK.URI_URIAGE) + SUM(WK.URI_HENPIN) + SUM(WK.URI_NEBIKI) + SUM(WK.URI_KEIHI)) AS URI_NUKI, ")
            w_strSQL.AppendLine("SUM(WK.URI_ZEI), ")
            w_strSQL.AppendLine("SUM(WK.URI_GOKEI), ")
            w_strSQL.AppendLine("(SUM(WK.NYK_GENKIN) + SUM(WK.NYK_KOGITTE) + SUM(WK.NYK_FURIKOMI) + SUM(WK.NYK_TESUURYOU)) AS NYK_GENYOKIN, ")
            w_strSQL.AppendLine("SUM(WK.NYK_TEGATA), ")
            w_strSQL.AppendLine("SUM(WK.NYK_NEBIKI), ")
            w_strSQL.AppendLine("(SUM(WK.NYK_SOUSAI) + SUM(WK.NYK_MAEFURI)) AS NYK_SOUSAI, ")
            w_strSQL.AppendLine("SUM(WK.NYK_GOKEI), ")
        Else
            w_strSQL.AppendLine("SUM(WK.URI_URIAGE), ")
            w_strSQL.AppendLine("SUM(WK.URI_HENPIN), ")
            w_strSQL.AppendLine("SUM(WK.URI_NEBIKI), ")
            w_strSQL.AppendLine("SUM(WK.URI_KEIHI), ")
            w_strSQL.AppendLine("SUM(WK.URI_ZEI), ")
            w_strSQL.AppendLine("SUM(WK.URI_GOKEI), ")
            w_strSQL.AppendLine("SUM(WK.NYK_GENKIN), ")
            w_strSQL.AppendLine("SUM(WK.NYK_KOGITTE), ")
            w_strSQL.AppendLine("SUM(WK.NYK_FURIKOMI), ")
            w_strSQL.AppendLine("SUM(WK.NYK_TESUURYOU), ")
            w_strSQL.AppendLine("SUM(WK.NYK_TEGATA), ")
            w_strSQL.AppendLine("SUM(WK.NYK_NEBIKI), ")
            w_strSQL.AppendLine("(SUM(WK.NYK_SOUSAI) + SUM(WK.NYK_MAEFURI)) AS NYK_SOUSAI, ")
            w_strSQL.AppendLine("SUM(WK.NYK_GOKEI), ")
        End If

        w_strSQL.AppendLine("SUM(WK.KON_ZAN) ")
        w_strSQL.AppendLine("FROM WLU32_MAEURI_2 AS WK ")
        w_strSQL.AppendLine("WHERE ")
        ' With no GROUP BY, the aggregates collapse to exactly one row. If no rows match, that row
        ' still appears, with NULL sums.
        w_strSQL.AppendLine(" WK.TANID = '" & FK01.gstrTanmatu & "' AND WK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        Return w_strSQL.ToString()

    End Function

    ''' <summary>
    ''' First stage of the run: builds m_JokenSql, empties this terminal's rows in WLU32_MAEURI_1,
    ''' then fills it in three ordered steps (balances, per-kind amounts, totals). It returns 0 on
    ''' success and -255 on failure or cancel, with PO_ErrMsg set.
    ''' </summary>
    Public Function FncMakeWkTbl_1(ByRef PO_ErrMsg As String) As Integer
        '========================================================================================
        'NAME :FncMakeWkTbl_1()
        'Parameter : PO_ErrMsg
        'DATE      : 2018/01/16
        'Reerurn   : 0:正常終了 0以外エラー
        'MEMO      : 
        '========================================================================================
        Dim w_SqlSt As New System.Text.StringBuilder
        ' Stays -255 on every GoTo ErrExit and on any exception. Only the last line of the Try
        ' sets 0.
        Dim w_intRet As Integer = -255

        Try
            '-----------------------------------------------------------------------------------
            '変数初期化
            '-----------------------------------------------------------------------------------
            PO_ErrMsg = ""
            ' Sets up the progress bar on m_frmSyori before the three counted steps below.
            m_frmSyori.SetBarValue(3, 0, 0)

            '-----------------------------------------------------------------------------------
            'SQL文作成
            '-----------------------------------------------------------------------------------

            If SubMakeJokenSql(PO_ErrMsg) < 0 Then GoTo ErrExit

            '-----------------------------------------------------------------------------------
            'ワークテーブルクリア
            '-----------------------------------------------------------------------------------
            w_SqlSt.Length = 0
            ' Clearing first keeps rows from an earlier run, including one that was cancelled,
            ' from being summed again in FncMakeWk2_FromWk1.
            w_SqlSt.AppendLine("DELETE FROM WLU32_MAEURI_1 WHERE TANID = '" & FK01.gstrTanmatu & "' AND KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            ' Only a negative result from RunSql counts as failure for this delete.
            If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) < 0 Then
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました"
                GoTo ErrExit
            End If


            '-----------------------------------------------------------------------------------
            '前受データ作成（残高）
            '-----------------------------------------------------------------------------------
            If FncMakeWk1_ZanData(PO_ErrMsg) < 0 Then GoTo ErrExit

            ' After each step the bar advances and DoEvents lets the form handle a pending cancel
            ' click. Cancel is checked only between steps, so a running statement always finishes
            ' first, and the table is left partly built until the next run clears it.
            m_frmSyori.CountUp(0)
            ' Processes queued window messages on this thread, which is what lets CancelClicked
            ' change while this loop of steps is running.
            Application.DoEvents()
            ' A cancel returns -255 with PO_ErrMsg set to the cancel message, the same as an error
            ' would.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            '-----------------------------------------------------------------------------------
            '前受データ作成（売上入金）
            '-----------------------------------------------------------------------------------
            If FncMakeWk1_UriNyknData(PO_ErrMsg) < 0 Then GoTo ErrExit

            ' Same progress and cancel check, after the per-kind amount rows.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            '-----------------------------------------------------------------------------------
            '前受データ作成（合計と残高を計算）
            '-----------------------------------------------------------------------------------
            If FncMakeWk1_TotalZan(PO_ErrMsg) < 0 Then GoTo ErrExit

            ' Same progress and cancel check, after the totals step, so a cancel here still
            ' reports failure even though the table is complete.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            ' Reached only if all three steps succeeded and no cancel was seen.
            w_intRet = 0
        Catch ex As Exception
            Dim st As New StackTrace
            Dim f As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & f.GetMethod.ReflectedType.ToString & vbCrLf & f.GetMethod.Name
        End Try
' GoTo from inside the Try lands here and skips the success assignment, so w_intRet keeps -255.
ErrExit:
        '-----------------------------------------------------------------------------------
        'リターン
        '-----------------------------------------------------------------------------------
        Return w_intRet
    End Function

    ''' <summary>
    ''' Rebuilds the module-level m_JokenSql from m_Joken: each non-empty condition adds one
    ''' predicate followed by " AND". It returns 0 every time it finishes; there is no Try here, so
    ''' an exception goes to the caller's Catch.
    ''' </summary>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        '========================================================================================
        'NAME :SubMakeJokenSql
        'PARAMETER : PO_ErrMsg　As String
        'RETURN : 0:正常終了 0以外エラー
        'DATE   : 2017.12.27
        'MEMO   : 抽出条件のSQL作成
        '========================================================================================
        m_JokenSql.Length = 0

        ' The fragment refers to the aliases ZAN (M63_SEQSK_ZAN) and TK (M32_TOKSK), so every
        ' query that appends it must join those tables under those names.
        Dim w_sbSelect As New System.Text.StringBuilder
        Dim w_Ds As New DataSet
        Dim w_iRet As Integer = -255

        With m_Joken
            '-----------------------------------------------------------------------------------
            'WHERE句作成
            '-----------------------------------------------------------------------------------
            If .SeqskCdFr <> "" Then
                ' Example: SeqskCdFr "100" and TokTanCd "A01" give " ZAN.SEQSK_CD >= '100' AND"
                ' and " TK.EIG_TNT_CD = 'A01' AND" on separate lines, and the caller's closing "
                ' TK.KAISYA_CD = '...'" completes the WHERE. With every filter empty and Jisya
                ' Ari, the fragment is empty.
                m_JokenSql.AppendLine(" ZAN.SEQSK_CD >= '" & Replace(.SeqskCdFr, "'", "''") & "' AND")
            End If
            If .SeqskCdTo <> "" Then
                m_JokenSql.AppendLine(" ZAN.SEQSK_CD <= '" & Replace(.SeqskCdTo, "'", "''") & "' AND")
            End If

            ' The office filter applies to the customer master, not to the billing-code balance
            ' row.
            If .TokJigyouCd <> "" Then
                m_JokenSql.AppendLine(" TK.JIGYOU_CD = '" & Replace(.TokJigyouCd, "'", "''") & "' AND")
            End If

            If .TokTanCd <> "" Then
                m_JokenSql.AppendLine(" TK.EIG_TNT_CD = '" & Replace(.TokTanCd, "'", "''") & "' AND")
            End If

            If .TokTikuCd <> "" Then
                m_JokenSql.AppendLine(" TK.TIKU_CD = '" & Replace(.TokTikuCd, "'", "''") & "' AND")
            End If

            ' Customer classes go through Com06.Com06_ForSql instead of the Replace used for the
            ' codes above.
            If .TokskKbn1 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN1 = '" & Com06.Com06_ForSql(.TokskKbn1, False) & "' AND")
            End If
            If .TokskKbn2 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN2 = '" & Com06.Com06_ForSql(.TokskKbn2, False) & "' AND")
            End If
            If .TokskKbn3 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN3 = '" & Com06.Com06_ForSql(.TokskKbn3, False) & "' AND")
            End If
            If .TokskKbn4 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN4 = '" & Com06.Com06_ForSql(.TokskKbn4, False) & "' AND")
            End If
            If .TokskKbn5 <> "" Then
                m_JokenSql.AppendLine(" TK.TOKSK_KBN5 = '" & Com06.Com06_ForSql(.TokskKbn5, False) & "' AND")
            End If

            ' Ari matches neither branch and adds nothing.
            If .Jisya = JisyaSyuturyoku.Nasi Then
                m_JokenSql.AppendLine(" TK.TOKSK_SYUBETU <> 1 AND")
            ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                m_JokenSql.AppendLine(" TK.TOKSK_SYUBETU = 1 AND")
            End If

        End With
        ' No check can fail above, so reaching here always gives 0.
        w_iRet = 0

        Return w_iRet

    End Function

    ''' <summary>
    ''' Inserts one 'ZAN' row per customer whose code has a balance row in M63_SEQSK_ZAN, carrying
    ''' ST_MAZN_KIN as KAISI_ZAN. It returns 0 on success and -255 with PO_ErrMsg set otherwise.
    ''' </summary>
    Private Function FncMakeWk1_ZanData(ByRef PO_ErrMsg As String) As Integer
        '========================================================================================
        'NAME :FncMakeWk1_ZanData()
        'Parameter : PO_ErrMsg
        'DATE      : 2017/12/20
        'Reerurn   : 0:正常終了 0以外エラー
        'MEMO      : 前受1次ワーク 作成（残高選択）
        '========================================================================================
        Dim w_SqlSt As New System.Text.StringBuilder
        Dim w_intRet As Integer = -255

        Try
            '-----------------------------------------------------------------------------------
            '変数初期化
            '-----------------------------------------------------------------------------------
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------------------
            'SQL文作成
            '-----------------------------------------------------------------------------------
            w_SqlSt.Length = 0
            ' The builder is filled with AppendFormat calls that contain no format items, so each
            ' call simply adds its text.
            w_SqlSt.AppendFormat("INSERT INTO WLU32_MAEURI_1 (" & vbCrLf)
            w_SqlSt.AppendFormat(" TANID, " & vbCrLf)
            w_SqlSt.AppendFormat(" KAISYA_CD, " & vbCrLf)
            w_SqlSt.AppendFormat(" DATA_TYPE, " & vbCrLf)
            w_SqlSt.AppendFormat(" TOKSK_CD, " & vbCrLf)
            w_SqlSt.AppendFormat(" SEQSK_CD, " & vbCrLf)
            w_SqlSt.AppendFormat(" KAISI_ZAN, " & vbCrLf)
            w_SqlSt.AppendFormat(" TRK_YMD , " & vbCrLf)
            w_SqlSt.AppendFormat(" MNT_YMD , " & vbCrLf)
            w_SqlSt.AppendFormat(" INPMAN " & vbCrLf)
            w_SqlSt.AppendFormat(") " & vbCrLf)
            w_SqlSt.AppendFormat(" SELECT " & vbCrLf)
            w_SqlSt.AppendFormat(" '" & FK01.gstrTanmatu & "', " & vbCrLf)
            w_SqlSt.AppendFormat(" '" & FK01.gstrKaiCd & "', " & vbCrLf)
            ' DATA_TYPE 'ZAN' marks the opening-balance row apart from the per-kind rows, which
            ' use their column names.
            w_SqlSt.AppendFormat(" 'ZAN', " & vbCrLf)
            w_SqlSt.AppendFormat(" TK.TOKSK_CD, " & vbCrLf)
            w_SqlSt.AppendFormat(" ZAN.SEQSK_CD, " & vbCrLf)
            ' Only KAISI_ZAN gets an amount on this row. The other amount columns are not listed,
            ' and FncMakeWk1_TotalZan's additions need them to hold 0 rather than NULL.
            w_SqlSt.AppendFormat(" ZAN.ST_MAZN_KIN, " & vbCrLf)
            w_SqlSt.AppendFormat("'" & FK01.gcnnMain.GetSvrTime(False) & "', ")
            w_SqlSt.AppendFormat("'" & FK01.gcnnMain.GetSvrTime(False) & "', ")
            w_SqlSt.AppendFormat(" '" & FK01.gstrInpMan & "' " & vbCrLf)
            w_SqlSt.AppendFormat("FROM" & vbCrLf)
            'トラン行はゼロでも抽出、残高行はゼロは漏れる
            w_SqlSt.AppendFormat(" M32_TOKSK AS TK " & vbCrLf)
            ' A customer is matched to a balance row whose billing code equals its own customer
            ' code, so a customer without such a row gets no 'ZAN' row at all.
            w_SqlSt.AppendFormat(" INNER JOIN M63_SEQSK_ZAN AS ZAN ON " & vbCrLf)
            w_SqlSt.AppendFormat(" ZAN.SEQSK_CD = TK.TOKSK_CD AND " & vbCrLf)
            w_SqlSt.AppendFormat(" ZAN.KAISYA_CD = TK.KAISYA_CD " & vbCrLf)
            w_SqlSt.AppendFormat("WHERE" & vbCrLf)
            ' The fragment's trailing " AND" is closed by the company predicate on the next line,
            ' which must therefore stay last in the WHERE.
            w_SqlSt.Append(m_JokenSql)

            ' This company predicate is the only unconditional term in the WHERE, so with an empty
            ' fragment it is the whole condition.
            w_SqlSt.AppendFormat(" TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' " & vbCrLf)

            '-----------------------------------------------------------------------------------
            'SQL実行
            '-----------------------------------------------------------------------------------
            If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) <> 0 Then
                ' Here any nonzero RunSql result counts as failure, not only a negative one.
                PO_ErrMsg = "前受1次ワークの更新に失敗しました。(残高データ)"
                GoTo ErrExit
            End If

            w_intRet = 0
        Catch ex As Exception
            Dim st As New StackTrace
            Dim f As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & f.GetMethod.ReflectedType.ToString & vbCrLf & f.GetMethod.Name
        End Try
ErrExit:
        '-----------------------------------------------------------------------------------
        'リターン
        '-----------------------------------------------------------------------------------
        Return w_intRet
    End Function

    ''' <summary>
    ''' Runs one INSERT ... SELECT for each KinKbn from Uriage to ZanNyukin. Each one adds, per
    ''' billing code, a row that fills only that kind's amount column and names the kind in
    ''' DATA_TYPE. It returns 0 if all 16 succeed, otherwise -255 with PO_ErrMsg set.
    ''' </summary>
    Private Function FncMakeWk1_UriNyknData(ByRef PO_ErrMsg As String) As Integer
        '========================================================================================
        'NAME :FncMakeWk1_UriNyknData()
        'Parameter : PO_ErrMsg
        'DATE      : 2017/12/27
        'Reerurn   : 0:正常終了 0以外エラー
        'MEMO      : 前受1次ワーク 作成（売上入金）
        '========================================================================================
        Dim w_SqlSt As New System.Text.StringBuilder
        Dim w_intRet As Integer = -255
        ' Loop counter over the KinKbn values, 0 to 15.
        Dim w_intLoop As Integer

        Try
            '-----------------------------------------------------------------------------------
            '変数初期化
            '-----------------------------------------------------------------------------------
            PO_ErrMsg = ""
            '　項目分（１６項目）のLOOP

            For w_intLoop = KinKbn.Uriage To KinKbn.ZanNyukin

                '-----------------------------------------------------------------------------------
                'SQL文作成
                '-----------------------------------------------------------------------------------
                w_SqlSt.Length = 0
                ' The builder is emptied at the top of each pass, so each statement holds exactly
                ' one kind.
                w_SqlSt.AppendLine("INSERT INTO WLU32_MAEURI_1 (")
                w_SqlSt.AppendLine(" TANID, ")
                w_SqlSt.AppendLine(" KAISYA_CD, ")
                w_SqlSt.AppendLine(" DATA_TYPE, ")
                w_SqlSt.AppendLine(" SEQSK_CD, ")

                ' Picks the single amount column this pass fills. The order of the SELECT values
                ' below must match this column list.
                Select Case w_intLoop
                    Case KinKbn.Uriage
                        w_SqlSt.AppendLine(" URI_URIAGE, ")
                    Case KinKbn.Henpin
                        w_SqlSt.AppendLine(" URI_HENPIN, ")
                    Case KinKbn.Nebiki
                        w_SqlSt.AppendLine(" URI_NEBIKI, ")
                    Case KinKbn.Keihi
                        w_SqlSt.AppendLine(" URI_KEIHI, ")
                    Case KinKbn.Urizei
                        w_SqlSt.AppendLine(" URI_ZEI, ")
                    Case KinKbn.GenUriTotal
                        w_SqlSt.AppendLine(" GEN_URI_TOTAL, ")
                    Case KinKbn.NyuGenkin
                        w_SqlSt.AppendLine(" NYK_GENKIN, ")
                    Case KinKbn.NyuKogitte
                        w_SqlSt.AppendLine(" NYK_KOGITTE, ")
                    Case KinKbn.NyuFurikomi
                        w_SqlSt.AppendLine(" NYK_FURIKOMI, ")
                    Case KinKbn.NyuTesuuryou
                        w_SqlSt.AppendLine(" NYK_TESUURYOU, ")
                    Case KinKbn.NyuTegata
                        w_SqlSt.AppendLine(" NYK_TEGATA, ")
                    Case KinKbn.NyuNebiki
                        w_SqlSt.AppendLine(" NYK_NEBIKI, ")
                    Case KinKbn.NyuMaeFuri
                        w_SqlSt.AppendLine(" NYK_MAEFURI, ")
                    Case KinKbn.NyuSousai
                        w_SqlSt.AppendLine(" NYK_SOUSAI, ")
                    Case KinKbn.ZanUrikake
                        w_SqlSt.AppendLine(" ZENZAN_URI, ")
                    Case KinKbn.ZanNyukin
                        w_SqlSt.AppendLine(" ZENZAN_NYK, ")
                End Select
                w_SqlSt.AppendLine(" TRK_YMD, ")
                w_SqlSt.AppendLine(" MNT_YMD, ")
                w_SqlSt.AppendLine(" INPMAN ")
                w_SqlSt.AppendLine(")  ")
                w_SqlSt.AppendLine(" SELECT ")
                w_SqlSt.AppendLine(" '" & FK01.gstrTanmatu & "', ")
                w_SqlSt.AppendLine(" '" & FK01.gstrKaiCd & "', ")

                ' The DATA_TYPE literal repeats the target column's name, which tells the per-kind
                ' rows of one billing code apart.
                Select Case w_intLoop
                    Case KinKbn.Uriage
                        w_SqlSt.AppendLine(" 'URI_URIAGE', ")
                    Case KinKbn.Henpin
                        w_SqlSt.AppendLine(" 'URI_HENPIN', ")
                    Case KinKbn.Nebiki
                        w_SqlSt.AppendLine(" 'URI_NEBIKI', ")
                    Case KinKbn.Keihi
                        w_SqlSt.AppendLine(" 'URI_KEIHI', ")
                    Case KinKbn.Urizei
                        w_SqlSt.AppendLine(" 'URI_ZEI', ")
                    Case KinKbn.GenUriTotal
                        w_SqlSt.AppendLine(" 'GEN_URI_TOTAL', ")
                    Case KinKbn.NyuGenkin
                        w_SqlSt.AppendLine(" 'NYK_GENKIN', ")
                    Case KinKbn.NyuKogitte
                        w_SqlSt.AppendLine(" 'NYK_KOGITTE', ")
                    Case KinKbn.NyuFurikomi
                        w_SqlSt.AppendLine(" 'NYK_FURIKOMI', ")
                    Case KinKbn.NyuTesuuryou
                        w_SqlSt.AppendLine(" 'NYK_TESUURYOU', ")
                    Case KinKbn.NyuTegata
                        w_SqlSt.AppendLine(" 'NYK_TEGATA', ")
                    Case KinKbn.NyuNebiki
                        w_SqlSt.AppendLine(" 'NYK_NEBIKI', ")
                    Case KinKbn.NyuMaeFuri
                        w_SqlSt.AppendLine(" 'NYK_MAEFURI', ")
                    Case KinKbn.NyuSousai
                        w_SqlSt.AppendLine(" 'NYK_SOUSAI', ")
                    Case KinKbn.ZanUrikake
                        w_SqlSt.AppendLine(" 'ZENZAN_URI', ")
                    Case KinKbn.ZanNyukin
                        w_SqlSt.AppendLine(" 'ZENZAN_NYK', ")
                End Select

                ' Rows come from TUR.SEQSK_CD. Because of the joins this equals TK.TOKSK_CD and
                ' ZAN.SEQSK_CD.
                w_SqlSt.AppendLine(" TUR.SEQSK_CD, ")

                ' The four sales kinds take the tax-excluded amount only. Tax comes in through its
                ' own Urizei pass, so URI_GOKEI adds it once.
                Select Case w_intLoop
                    Case KinKbn.Uriage, KinKbn.Henpin, KinKbn.Nebiki, KinKbn.Keihi
                        w_SqlSt.AppendLine(" ISNULL(SUM(TUR.ZEIOFF), 0) AS ZEIOFF,")
                    Case KinKbn.Urizei
                        ' Gyou takes the per-line TUR.ZEI column; every other tax method takes
                        ' TUR.IKKATUZEI.
                        If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                            w_SqlSt.AppendLine(" ISNULL(SUM(TUR.ZEI), 0) AS ZEI,")
                        Else
                            w_SqlSt.AppendLine(" ISNULL(SUM(TUR.IKKATUZEI), 0) AS IKKATUZEI,")
                        End If
                    ' The brought-forward sales amount includes tax, taken from the same column
                    ' choice as the Urizei pass.
                    Case KinKbn.ZanUrikake
                        If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                            w_SqlSt.AppendLine(" ISNULL(SUM(TUR.ZEIOFF), 0) + ISNULL(SUM(TUR.ZEI), 0) AS KIN,")
                        Else
                            w_SqlSt.AppendLine(" ISNULL(SUM(TUR.ZEIOFF), 0) + ISNULL(SUM(TUR.IKKATUZEI), 0) AS KIN,")
                        End If
                    Case Else
                        ' Every receipt kind, GenUriTotal and ZanNyukin take amount plus per-line
                        ' tax, with no regard to the tax method.
                        w_SqlSt.AppendLine(" ISNULL(SUM(TUR.ZEIOFF), 0) + ISNULL(SUM(TUR.ZEI), 0) AS KIN,")
                End Select

                ' Registration and maintenance stamps each come from their own call to the server
                ' time.
                w_SqlSt.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "', ")
                w_SqlSt.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "', ")

                w_SqlSt.AppendLine(" '" & FK01.gstrInpMan & "' ")
                w_SqlSt.AppendLine("FROM")
                ' All joins are inner, so a slip counts only when its customer, its balance row
                ' and its DENKU row in C06_DENKU all exist for the same company.
                w_SqlSt.AppendLine(" M32_TOKSK AS TK ")
                w_SqlSt.AppendLine(" INNER JOIN M63_SEQSK_ZAN AS ZAN ON ")
                w_SqlSt.AppendLine(" ZAN.SEQSK_CD = TK.TOKSK_CD AND ZAN.KAISYA_CD = TK.KAISYA_CD ")
                w_SqlSt.AppendLine(" INNER JOIN R14_URINYUKNMAE AS TUR ON ")
                ' Only slips with KEIJO_FL = 1 are summed.
                w_SqlSt.AppendLine(" TUR.KEIJO_FL = 1 AND ")
                w_SqlSt.AppendLine(" TUR.SEQSK_CD = TK.TOKSK_CD AND TUR.KAISYA_CD = TK.KAISYA_CD ")
                w_SqlSt.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
                w_SqlSt.AppendLine(" DN.DENKU_CD = TUR.DENKU_CD AND DN.KAISYA_CD = TUR.KAISYA_CD ")
                w_SqlSt.AppendLine("WHERE")

                ' Each kind picks its slips either by a fixed DENKU_CD list or by DN.GENKAKE_FL
                ' and DN.MUKE_FUGO from C06_DENKU. RTRIM lets codes stored with trailing blanks
                ' still match the literals.
                Select Case w_intLoop
                    Case KinKbn.Uriage
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN (")
                        w_SqlSt.AppendLine("'530') AND ")
                    Case KinKbn.Henpin
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN (")
                        w_SqlSt.AppendLine("'531') AND ")
                    Case KinKbn.Nebiki
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN (")
                        w_SqlSt.AppendLine("'532') AND ")
                    Case KinKbn.Keihi
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN (")
                        w_SqlSt.AppendLine("'533') AND ")
                    ' The tax pass and GenUriTotal use the same two DENKU conditions, written in a
                    ' different order.
                    Case KinKbn.Urizei
                        w_SqlSt.AppendLine(" DN.GENKAKE_FL NOT IN ")
                        w_SqlSt.AppendLine("(2, ")
                        w_SqlSt.AppendLine(" 1) AND")
                        w_SqlSt.AppendLine(" DN.MUKE_FUGO = -1 AND ")
                    Case KinKbn.GenUriTotal
                        w_SqlSt.AppendLine(" DN.MUKE_FUGO = -1  AND")
                        w_SqlSt.AppendLine(" DN.GENKAKE_FL NOT IN ")
                        w_SqlSt.AppendLine("(2, ")
                        w_SqlSt.AppendLine(" 1) AND")
                    Case KinKbn.NyuGenkin
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('682') AND ")
                    Case KinKbn.NyuKogitte
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('683') AND ")
                    Case KinKbn.NyuFurikomi
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('680') AND ")
                    Case KinKbn.NyuTesuuryou
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('681') AND ")
                    Case KinKbn.NyuTegata
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('684') AND ")
                    Case KinKbn.NyuNebiki
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('687') AND ")
                    Case KinKbn.NyuMaeFuri
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('689') AND ")
                    ' This pass takes slips with DN.MUKE_FUGO = 1 except the seven codes the
                    ' single-code receipt passes above use, so no slip is counted both here and in
                    ' one of those columns.
                    Case KinKbn.NyuSousai
                        w_SqlSt.AppendLine(" DN.MUKE_FUGO = 1 AND")
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) NOT IN (")
                        w_SqlSt.AppendLine("'682', ")
                        w_SqlSt.AppendLine("'683', ")
                        w_SqlSt.AppendLine("'680', ")
                        w_SqlSt.AppendLine("'681', ")
                        w_SqlSt.AppendLine("'684', ")
                        w_SqlSt.AppendLine("'687', ")
                        w_SqlSt.AppendLine("'689'")
                        w_SqlSt.AppendLine(") AND ")
                    Case KinKbn.ZanUrikake
                        w_SqlSt.AppendLine(" DN.MUKE_FUGO = -1 AND")
                        w_SqlSt.AppendLine(" DN.GENKAKE_FL NOT IN ")
                        w_SqlSt.AppendLine("(2, ")
                        w_SqlSt.AppendLine(" 1) AND")
                    ' The brought-forward receipts use exactly the seven codes of the single-code
                    ' receipt passes.
                    Case KinKbn.ZanNyukin
                        w_SqlSt.AppendLine(" RTRIM(TUR.DENKU_CD) IN (")
                        w_SqlSt.AppendLine("'682', ")
                        w_SqlSt.AppendLine("'683', ")
                        w_SqlSt.AppendLine("'680', ")
                        w_SqlSt.AppendLine("'681', ")
                        w_SqlSt.AppendLine("'684', ")
                        w_SqlSt.AppendLine("'687', ")
                        w_SqlSt.AppendLine("'689' ")
                        w_SqlSt.AppendLine(") AND ")
                End Select

                ' The two brought-forward kinds sum slips dated after the balance date in
                ' ZAN.ST_URZN_YMD and before KikanFr. Those amounts later go into ZENZAN together
                ' with KAISI_ZAN.
                If w_intLoop = KinKbn.ZanUrikake Or w_intLoop = KinKbn.ZanNyukin Then
                    w_SqlSt.AppendLine(" TUR.DEN_YMD > ZAN.ST_URZN_YMD AND")
                    ' The comparison is strict, so a slip dated exactly on KikanFr falls into the
                    ' period instead of the brought-forward amount.
                    w_SqlSt.AppendLine(" TUR.DEN_YMD < '" & Replace(m_Joken.KikanFr, "'", "''") & "' AND")
                Else
                    ' BETWEEN includes both ends, so slips dated on KikanFr and on KikanTo both
                    ' count in the period.
                    w_SqlSt.AppendLine(" (TUR.DEN_YMD BETWEEN '" & Replace(m_Joken.KikanFr, "'", "''") & "' AND '" & Replace(m_Joken.KikanTo, "'", "''") & "') AND")
                End If

                ' The fragment can use ZAN and TK because both are joined above under those
                ' aliases.
                w_SqlSt.AppendLine(m_JokenSql.ToString)

                w_SqlSt.AppendLine(" TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                ' Grouping gives one row per billing code for this kind. A billing code with no
                ' matching slip gets no row for it, and its column stays at its default when
                ' totals are built.
                w_SqlSt.AppendLine("GROUP BY TUR.SEQSK_CD ")

                '-----------------------------------------------------------------------------------
                'SQL実行
                '-----------------------------------------------------------------------------------
                If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) <> 0 Then
                    ' Leaving on a failed pass keeps the rows of the passes that already ran in
                    ' WLU32_MAEURI_1 until the next run clears them.
                    PO_ErrMsg = "前受2次ワークの更新に失敗しました。(売上入金データ)"
                    GoTo ErrExit
                End If
            Next

            ' Reached only after all 16 passes succeeded.
            w_intRet = 0
        Catch ex As Exception
            Dim st As New StackTrace
            Dim f As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & f.GetMethod.ReflectedType.ToString & vbCrLf & f.GetMethod.Name
        End Try
ErrExit:
        '-----------------------------------------------------------------------------------
        'リターン
        '-----------------------------------------------------------------------------------
        Return w_intRet
    End Function

    ''' <summary>
    ''' Fills the totals and balances on every work row of this terminal and company with a single
    ''' UPDATE. Each row holds only one filled amount column, so it gets totals for that column
    ''' alone, and FncMakeWk2_FromWk1 adds them up per billing code.
    ''' </summary>
    Private Function FncMakeWk1_TotalZan(ByRef PO_ErrMsg As String) As Integer
        '========================================================================================
        'NAME :FncMakeWk1_TotalZan()
        'Parameter : PO_ErrMsg
        'DATE      : 2018/01/04
        'Reerurn   : 0:正常終了 0以外エラー
        'MEMO      : 前受1次ワーク 合計と残高計算
        '========================================================================================
        Dim w_SqlSt As New System.Text.StringBuilder
        Dim w_intRet As Integer = -255

        Try
            '-----------------------------------------------------------------------------------
            '変数初期化
            '-----------------------------------------------------------------------------------
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------------------
            'SQL文作成
            '-----------------------------------------------------------------------------------
            w_SqlSt.Length = 0
            ' The additions need every amount column to be 0 instead of NULL, since one NULL
            ' operand makes the whole result NULL.
            w_SqlSt.AppendLine("UPDATE WLU32_MAEURI_1 SET ")
            w_SqlSt.AppendLine(" URI_GOKEI = URI_URIAGE + URI_HENPIN + URI_NEBIKI + URI_KEIHI + URI_ZEI, ")
            w_SqlSt.AppendLine(" NYK_GOKEI = NYK_GENKIN + NYK_KOGITTE + NYK_FURIKOMI + NYK_TESUURYOU + NYK_TEGATA + NYK_NEBIKI + NYK_SOUSAI + NYK_MAEFURI , ")
            ' ZENZAN, the opening balance, is the start balance plus the brought-forward sales and
            ' receipts. On a 'ZAN' row with KAISI_ZAN 5000 it is 5000; on a ZENZAN_URI row of 1200
            ' it is 1200.
            w_SqlSt.AppendLine(" ZENZAN = KAISI_ZAN + ZENZAN_URI + ZENZAN_NYK, ")
            ' KONZAN is the opening balance plus the period's sales and receipts, including tax.
            ' For example the 'ZAN' row above gives 5000, an URI_URIAGE row of 3000 gives 3000 and
            ' an NYK_GENKIN row of -2000 gives -2000, so their sum per billing code in the next
            ' stage is 6000.
            w_SqlSt.AppendLine(" KONZAN = (KAISI_ZAN + ZENZAN_URI + ZENZAN_NYK) + (URI_URIAGE + URI_HENPIN + URI_NEBIKI + URI_KEIHI + URI_ZEI) + (NYK_GENKIN + NYK_KOGITTE + NYK_FURIKOMI + NYK_TESUURYOU + NYK_TEGATA + NYK_NEBIKI + NYK_SOUSAI + NYK_MAEFURI) ")
            w_SqlSt.AppendLine("WHERE")
            ' Rows of other TANID or KAISYA_CD values are left untouched.
            w_SqlSt.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
            w_SqlSt.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            '-----------------------------------------------------------------------------------
            'SQL実行
            '-----------------------------------------------------------------------------------
            If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) <> 0 Then
                PO_ErrMsg = "前受1次ワークの更新に失敗しました。(合計、残高)"
                GoTo ErrExit
            End If

            w_intRet = 0
        Catch ex As Exception
            Dim st As New StackTrace
            Dim f As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & f.GetMethod.ReflectedType.ToString & vbCrLf & f.GetMethod.Name
        End Try
        '-----------------------------------------------------------------------------------
        'リターン
        '-----------------------------------------------------------------------------------
ErrExit:
        Return w_intRet

    End Function

    ''' <summary>
    ''' Second stage: rebuilds this terminal's rows in WLU32_MAEURI_2 from WLU32_MAEURI_1, then runs
    ''' a fixed sequence of deletes. Some of these deletes always run and others depend on the Jogai
    ''' flags. It returns 0 on success, or -255 on failure or cancel.
    ''' </summary>
    Public Function FncMakeWkTbl_2(ByRef PO_ErrMsg As String) As Integer
        '========================================================================================
        'NAME :FncMakeWkTbl_2()
        'Parameter : PO_ErrMsg
        'DATE      : 2018/01/04
        'Reerurn   : 0:正常終了 0以外エラー
        'MEMO      : 前受2次ワーク作成
        '========================================================================================
        Dim w_SqlSt As New System.Text.StringBuilder
        Dim w_intRet As Integer = -255

        Try
            '-----------------------------------------------------------------------------------
            '変数初期化
            '-----------------------------------------------------------------------------------
            PO_ErrMsg = ""
            ' Sets up the progress bar for the counted steps below.
            m_frmSyori.SetBarValue(7, 0, 0)

            '-----------------------------------------------------------------------------------
            'メインワークのクリア
            '-----------------------------------------------------------------------------------
            w_SqlSt.Length = 0
            ' Clearing first means the insert in FncMakeWk2_FromWk1 never piles new rows onto rows
            ' from an earlier run.
            w_SqlSt.AppendLine("DELETE FROM WLU32_MAEURI_2 WHERE TANID = '" & FK01.gstrTanmatu & "' AND KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            ' A failed clear leaves through ErrExit and returns -255.
            If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) < 0 Then GoTo ErrExit

            '-----------------------------------------------------------------------------------
            '             メインワークの作成
            '-----------------------------------------------------------------------------------
            If FncMakeWk2_FromWk1(PO_ErrMsg) < 0 Then GoTo ErrExit

            '-----------------------------------------------------------------------------------
            'ステータスバーカウントアップ
            '-----------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            ' After each step DoEvents lets a cancel click be seen, the same as in FncMakeWkTbl_1.
            Application.DoEvents()

            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            '-----------------------------------------------------------------------------------
            '子の同時に全て０除外
            '-----------------------------------------------------------------------------------
            w_SqlSt.Length = 0
            ' This delete always runs. It removes child rows, meaning rows whose master record has
            ' a billing code other than its own code, when every period amount and both balances
            ' are 0.
            w_SqlSt.AppendLine("DELETE WL2 FROM WLU32_MAEURI_2 AS WL2 ")
            w_SqlSt.AppendLine("INNER JOIN M32_TOKSK AS TK ON ")
            ' The master is matched on its customer code equal to the work row's billing code,
            ' within the signed-in company.
            w_SqlSt.AppendLine("TK.TOKSK_CD=WL2.SEQSK_CD AND TK.KAISYA_CD= '" & FK01.gstrKaiCd & "' ")
            w_SqlSt.AppendLine("WHERE ")
            w_SqlSt.AppendLine("(URI_URIAGE = 0 AND URI_HENPIN = 0 AND URI_NEBIKI = 0 AND ")
            w_SqlSt.AppendLine(" URI_KEIHI = 0 AND URI_ZEI = 0 AND URI_GOKEI = 0 AND NYK_GENKIN = 0 AND ")
            w_SqlSt.AppendLine(" NYK_KOGITTE = 0 AND NYK_FURIKOMI = 0 AND NYK_TESUURYOU = 0 AND NYK_TEGATA = 0 AND ")
            w_SqlSt.AppendLine(" NYK_NEBIKI = 0 AND NYK_SOUSAI = 0 AND NYK_GOKEI = 0 ) AND ")
            w_SqlSt.AppendLine("(ZEN_ZAN = 0) AND ")
            w_SqlSt.AppendLine("(KON_ZAN = 0) AND ")
            w_SqlSt.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
            ' Rows whose master record names itself as billing code are kept here, even when they
            ' are all zero.
            w_SqlSt.AppendLine(" WL2.SEQSK_CD <> TK.SEQSK_CD AND ")
            w_SqlSt.AppendLine(" WL2.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) < 0 Then
                PO_ErrMsg = "売掛2次ワークの更新に失敗しました。(子の同時に全て０除外ﾚｺｰﾄﾞ削除)"
                GoTo ErrExit
            End If
            '-----------------------------------------------------------------------------------
            'ステータスバーカウントアップ
            '-----------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()

            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            '0除外設定あり
            '-----------------------------------------------------------------------------------
            '発生が全て０を除外
            '-----------------------------------------------------------------------------------
            If m_Joken.Jogai_Hassei0 = True Then
                ' Removes every row with no period activity, whatever its balances. For example a
                ' row with ZEN_ZAN 5000 and all period amounts 0 is deleted.
                w_SqlSt.Length = 0
                w_SqlSt.AppendLine("DELETE FROM WLU32_MAEURI_2 WHERE ")
                w_SqlSt.AppendLine("(URI_URIAGE = 0 AND URI_HENPIN = 0 AND URI_NEBIKI = 0 AND ")
                w_SqlSt.AppendLine(" URI_KEIHI = 0 AND URI_ZEI = 0 AND URI_GOKEI = 0 AND NYK_GENKIN = 0 AND ")
                w_SqlSt.AppendLine(" NYK_KOGITTE = 0 AND NYK_FURIKOMI = 0 AND NYK_TESUURYOU = 0 AND NYK_TEGATA = 0 AND ")
                w_SqlSt.AppendLine(" NYK_NEBIKI = 0 AND NYK_SOUSAI = 0 AND NYK_GOKEI = 0 ) AND ")
                w_SqlSt.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                w_SqlSt.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) < 0 Then
                    PO_ErrMsg = "前受2次ワークの更新に失敗しました。(発生0除外ﾚｺｰﾄﾞ削除)"
                    GoTo ErrExit
                End If
            End If
            '-----------------------------------------------------------------------------------
            'ステータスバーカウントアップ
            '-----------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()

            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            '-----------------------------------------------------------------------------------
            '期首残高が０を除外
            '-----------------------------------------------------------------------------------
            If m_Joken.Jogai_StartZan0 = True Then
                ' Removes rows whose opening balance is 0, even if they had activity.
                w_SqlSt.Length = 0
                w_SqlSt.AppendLine("DELETE FROM WLU32_MAEURI_2 WHERE ")
                w_SqlSt.AppendLine("(ZEN_ZAN = 0) AND ")
                w_SqlSt.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                w_SqlSt.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) < 0 Then
                    PO_ErrMsg = "前受2次ワークの更新に失敗しました。(開始残高0除外ﾚｺｰﾄﾞ削除)"
                    GoTo ErrExit
                End If
            End If

            '-----------------------------------------------------------------------------------
            'ステータスバーカウントアップ
            '-----------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()

            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            '-----------------------------------------------------------------------------------
            '期末残高が０を除外
            '-----------------------------------------------------------------------------------
            If m_Joken.Jogai_EndZan0 = True Then
                ' Removes rows whose closing balance is 0.
                w_SqlSt.Length = 0
                w_SqlSt.AppendLine("DELETE FROM WLU32_MAEURI_2 ")
                w_SqlSt.AppendLine("WHERE ")
                w_SqlSt.AppendLine("(KON_ZAN = 0) AND ")
                w_SqlSt.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                w_SqlSt.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) < 0 Then
                    PO_ErrMsg = "前受2次ワークの更新に失敗しました。(終了残高0除外ﾚｺｰﾄﾞ削除)"
                    GoTo ErrExit
                End If
            End If

            ' The bar advances after each delete step whether or not its flag ran the delete, so
            ' the number of steps is the same on every run.
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            '-----------------------------------------------------------------------------------
            '同時に全て０除外
            '-----------------------------------------------------------------------------------
            If m_Joken.Jogai_All0 = True Then
                ' This removes only rows where the period amounts and both balances are all 0.
                ' When Jogai_Hassei0 already ran, those rows are gone and this finds none.
                w_SqlSt.Length = 0
                w_SqlSt.AppendLine("DELETE FROM WLU32_MAEURI_2 ")
                w_SqlSt.AppendLine("WHERE ")
                w_SqlSt.AppendLine("(URI_URIAGE = 0 AND URI_HENPIN = 0 AND URI_NEBIKI = 0 AND ")
                w_SqlSt.AppendLine(" URI_KEIHI = 0 AND URI_ZEI = 0 AND URI_GOKEI = 0 AND NYK_GENKIN = 0 AND ")
                w_SqlSt.AppendLine(" NYK_KOGITTE = 0 AND NYK_FURIKOMI = 0 AND NYK_TESUURYOU = 0 AND NYK_TEGATA = 0 AND ")
                w_SqlSt.AppendLine(" NYK_NEBIKI = 0 AND NYK_SOUSAI = 0 AND NYK_GOKEI = 0 ) AND ")
                w_SqlSt.AppendLine("(ZEN_ZAN = 0) AND ")
                w_SqlSt.AppendLine("(KON_ZAN = 0) AND ")
                w_SqlSt.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
                w_SqlSt.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

                If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) < 0 Then
                    PO_ErrMsg = "前受2次ワークの更新に失敗しました。(同時に全て０除外ﾚｺｰﾄﾞ削除)"
                    GoTo ErrExit
                End If
            End If

            '-----------------------------------------------------------------------------------
            'ステータスバーカウントアップ
            '-----------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()

            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            '-----------------------------------------------------------------------------------
            '親の使用区分がOFFの時は０残なら除外
            '-----------------------------------------------------------------------------------
            w_SqlSt.Length = 0
            ' This delete always runs. It removes rows whose customer has SIYO_KBN = 0 in
            ' M32_TOKSK and whose amounts and balances are all 0.
            w_SqlSt.AppendLine("DELETE FROM WLU32_MAEURI_2 ")
            w_SqlSt.AppendLine("WHERE ")
            w_SqlSt.AppendLine(" TANID = '" & FK01.gstrTanmatu & "' AND ")
            w_SqlSt.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' AND ")
            w_SqlSt.AppendLine(" TOKSK_CD IN ( ")
            w_SqlSt.AppendLine(" SELECT WK.TOKSK_CD FROM ")
            w_SqlSt.AppendLine(" WLU32_MAEURI_2 AS WK ")
            w_SqlSt.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            ' Only the SIYO_KBN = 0 customers qualify. Customers with any other value keep their
            ' zero rows unless a flagged delete above removed them.
            w_SqlSt.AppendLine(" TK.SIYO_KBN = 0 AND ")
            w_SqlSt.AppendLine(" TK.TOKSK_CD = WK.TOKSK_CD AND TK.KAISYA_CD = WK.KAISYA_CD ")
            w_SqlSt.AppendLine("WHERE ")
            w_SqlSt.AppendLine(" WK.ZEN_ZAN = 0 AND WK.URI_URIAGE = 0 AND ")
            w_SqlSt.AppendLine(" WK.URI_HENPIN = 0 AND WK.URI_NEBIKI = 0 AND ")
            w_SqlSt.AppendLine(" WK.URI_KEIHI = 0 AND WK.URI_ZEI = 0 AND WK.URI_GOKEI = 0 AND ")
            w_SqlSt.AppendLine(" WK.NYK_GENKIN = 0 AND WK.NYK_KOGITTE = 0 AND WK.NYK_FURIKOMI = 0 AND ")
            w_SqlSt.AppendLine(" WK.NYK_TESUURYOU = 0 AND WK.NYK_TEGATA = 0 AND WK.NYK_NEBIKI = 0 AND ")
            w_SqlSt.AppendLine(" WK.NYK_SOUSAI = 0 AND WK.NYK_GOKEI = 0 AND WK.KON_ZAN = 0 AND ")
            w_SqlSt.AppendLine(" WK.TANID = '" & FK01.gstrTanmatu & "' AND ")
            w_SqlSt.AppendLine(" WK.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            ' The subquery yields the customer codes; the outer DELETE then removes every row of
            ' this terminal and company with those codes.
            w_SqlSt.Append(")")


            If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) < 0 Then
                PO_ErrMsg = "前受2次ワークの更新に失敗しました。(使用区分OFFﾚｺｰﾄﾞ削除)"
                GoTo ErrExit
            End If

            '-----------------------------------------------------------------------------------
            'ステータスバーカウントアップ
            '-----------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()

            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If
            '-----------------------------------------------------------------------------------
            'ステータスバーカウントアップ
            '-----------------------------------------------------------------------------------
            m_frmSyori.CountUp(1)
            Application.DoEvents()

            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                GoTo ErrExit
            End If

            ' Reached only when every step ran and no cancel was seen.
            w_intRet = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim f As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & f.GetMethod.ReflectedType.ToString & vbCrLf & f.GetMethod.Name
        End Try
        '-----------------------------------------------------------------------------------
        'リターン
        '-----------------------------------------------------------------------------------
ErrExit:
        Return w_intRet

    End Function

    ''' <summary>
    ''' Sums WLU32_MAEURI_1 per billing code and inserts one row per code into WLU32_MAEURI_2, with
    ''' customer names from M32_TOKSK and the grouping code and name for the chosen layout. It
    ''' returns 0 on success, or -255 with PO_ErrMsg set.
    ''' </summary>
    Private Function FncMakeWk2_FromWk1(ByRef PO_ErrMsg As String) As Integer
        '========================================================================================
        'NAME :FncMakeWk2_FromWk1()
        'Parameter : PO_ErrMsg
        'DATE      : 2018/01/04
        'Reerurn   : 0:正常終了 0以外エラー
        'MEMO      : 前受2次ワーク作成
        '========================================================================================
        Dim w_SqlSt As New System.Text.StringBuilder
        Dim w_intRet As Integer = -255

        Try
            '-----------------------------------------------------------------------------------
            '変数初期化
            '-----------------------------------------------------------------------------------
            PO_ErrMsg = ""

            '-----------------------------------------------------------------------------------
            'SQL文作成
            '-----------------------------------------------------------------------------------
            w_SqlSt.Length = 0
            ' The column list and the SELECT list below must keep the same order, because INSERT
            ' ... SELECT pairs them by position.
            w_SqlSt.AppendFormat("INSERT INTO WLU32_MAEURI_2" & vbCrLf)
            w_SqlSt.AppendFormat(" (" & vbCrLf)
            w_SqlSt.AppendFormat("TANID, " & vbCrLf)
            w_SqlSt.AppendFormat("KAISYA_CD, " & vbCrLf)
            w_SqlSt.AppendFormat("GROUP_CD, " & vbCrLf)

            w_SqlSt.AppendFormat("GROUP_RM, " & vbCrLf)
            ' SYUK_FL is always written as 0.
            w_SqlSt.AppendFormat("SYUK_FL, " & vbCrLf)
            w_SqlSt.AppendFormat("SEQSK_CD, " & vbCrLf)

            w_SqlSt.AppendFormat("TOKSK_CD, " & vbCrLf)
            w_SqlSt.AppendFormat("TOKSK_RM, " & vbCrLf)
            w_SqlSt.AppendFormat("TOKSK_KM, " & vbCrLf)
            w_SqlSt.AppendFormat("ZEN_ZAN, " & vbCrLf)
            w_SqlSt.AppendFormat("URI_URIAGE, " & vbCrLf)
            w_SqlSt.AppendFormat("URI_HENPIN, " & vbCrLf)
            w_SqlSt.AppendFormat("URI_NEBIKI, " & vbCrLf)
            w_SqlSt.AppendFormat("URI_KEIHI, " & vbCrLf)
            w_SqlSt.AppendFormat("URI_ZEI, " & vbCrLf)
            w_SqlSt.AppendFormat("URI_GOKEI," & vbCrLf)
            w_SqlSt.AppendFormat("NYK_GENKIN, " & vbCrLf)
            w_SqlSt.AppendFormat("NYK_KOGITTE, " & vbCrLf)
            w_SqlSt.AppendFormat("NYK_FURIKOMI, " & vbCrLf)
            w_SqlSt.AppendFormat("NYK_TESUURYOU, " & vbCrLf)
            w_SqlSt.AppendFormat("NYK_TEGATA, " & vbCrLf)
            w_SqlSt.AppendFormat("NYK_NEBIKI, " & vbCrLf)
            w_SqlSt.AppendFormat("NYK_MAEFURI, " & vbCrLf)
            w_SqlSt.AppendFormat("NYK_SOUSAI, " & vbCrLf)
            w_SqlSt.AppendFormat("NYK_GOKEI, " & vbCrLf)
            w_SqlSt.AppendFormat("KON_ZAN, " & vbCrLf)
            w_SqlSt.AppendFormat(" TRK_YMD, " & vbCrLf)
            w_SqlSt.AppendFormat(" MNT_YMD, " & vbCrLf)
            w_SqlSt.AppendFormat("INPMAN" & vbCrLf)
            w_SqlSt.AppendFormat(")" & vbCrLf)
            w_SqlSt.AppendFormat(" SELECT " & vbCrLf)
            w_SqlSt.AppendFormat(" '" & FK01.gstrTanmatu & "', " & vbCrLf)
            w_SqlSt.AppendFormat(" '" & FK01.gstrKaiCd & "', " & vbCrLf)

            ' The grouping code and name go into GROUP_CD and GROUP_RM. IsNull turns a missing
            ' name from the LEFT JOIN into a single space, so that customer is still kept.
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Bnr1, TyohyoSyu.Bnr1Kana
                    w_SqlSt.AppendFormat(" TK.TOKSK_BNR_CD1, " & vbCrLf)
                    w_SqlSt.AppendFormat(" IsNull(BNR1.TOKSK_BNR_NM, ' '), " & vbCrLf)
                Case TyohyoSyu.Tanto, TyohyoSyu.TantoKana
                    w_SqlSt.AppendFormat(" TK.EIG_TNT_CD, " & vbCrLf)
                    w_SqlSt.AppendFormat(" IsNull(TN.TAN_RM, ' '), " & vbCrLf)
                Case TyohyoSyu.Tiku
                    w_SqlSt.AppendFormat(" TK.TIKU_CD, " & vbCrLf)
                    w_SqlSt.AppendFormat(" IsNull(TIK.TIKU_NM, ' '), " & vbCrLf)
                ' Cd and Kana get space-filled literals, 4 for the code and 10 for the name, so
                ' every row shares one blank group, which is why GetData skips group totals for
                ' them.
                Case Else
                    w_SqlSt.AppendFormat(" '" & Space(4) & "', " & vbCrLf)
                    w_SqlSt.AppendFormat(" '" & Space(10) & "', " & vbCrLf)
            End Select

            ' Value for SYUK_FL.
            w_SqlSt.AppendFormat(" 0, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.SEQSK_CD, " & vbCrLf)
            w_SqlSt.AppendFormat(" TK.TOKSK_CD, " & vbCrLf)
            w_SqlSt.AppendFormat(" TK.TOKSK_RM, " & vbCrLf)
            w_SqlSt.AppendFormat(" TK.TOKSK_KM, " & vbCrLf)
            ' The summed ZENZAN and KONZAN are stored under the names ZEN_ZAN and KON_ZAN, which
            ' is what GetData and the delete filters read.
            w_SqlSt.AppendFormat(" WK.ZENZAN, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.URI_URIAGE, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.URI_HENPIN, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.URI_NEBIKI, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.URI_KEIHI,  " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.URI_ZEI, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.URI_GOKEI, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.NYK_GENKIN, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.NYK_KOGITTE, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.NYK_FURIKOMI, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.NYK_TESUURYOU, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.NYK_TEGATA, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.NYK_NEBIKI, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.NYK_MAEFURI, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.NYK_SOUSAI, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.NYK_GOKEI, " & vbCrLf)
            w_SqlSt.AppendFormat(" WK.KONZAN, " & vbCrLf)
            w_SqlSt.AppendFormat("'" & FK01.gcnnMain.GetSvrTime(False) & "', " & vbCrLf)
            w_SqlSt.AppendFormat("'" & FK01.gcnnMain.GetSvrTime(False) & "', " & vbCrLf)
            w_SqlSt.AppendFormat(" '" & FK01.gstrInpMan & "' " & vbCrLf)
            w_SqlSt.AppendFormat("FROM" & vbCrLf)
            w_SqlSt.AppendFormat(" M32_TOKSK AS TK " & vbCrLf)

            ' Each layout joins only the lookup table whose alias its SELECT list uses above, so
            ' the two Select blocks must be changed together.
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Bnr1, TyohyoSyu.Bnr1Kana
                    w_SqlSt.AppendFormat(" LEFT JOIN M31_TOKSK_BNR AS BNR1 ON " & vbCrLf)
                    w_SqlSt.AppendFormat(" BNR1.TOKSK_BNR_KBN = '1' AND " & vbCrLf)
                    w_SqlSt.AppendFormat(" BNR1.TOKSK_BNR_CD = TK.TOKSK_BNR_CD1 AND " & vbCrLf)
                    w_SqlSt.AppendFormat(" BNR1.KAISYA_CD = TK.KAISYA_CD " & vbCrLf)
                Case TyohyoSyu.Tanto, TyohyoSyu.TantoKana
                    w_SqlSt.AppendFormat(" LEFT JOIN M29_TANTO AS TN ON " & vbCrLf)
                    w_SqlSt.AppendFormat(" TN.TAN_CD = TK.EIG_TNT_CD AND " & vbCrLf)
                    w_SqlSt.AppendFormat(" TN.KAISYA_CD = TK.KAISYA_CD " & vbCrLf)
                Case TyohyoSyu.Tiku
                    w_SqlSt.AppendFormat(" LEFT JOIN M27_TIKU AS TIK ON " & vbCrLf)
                    w_SqlSt.AppendFormat(" TIK.TIKU_CD = TK.TIKU_CD AND " & vbCrLf)
                    w_SqlSt.AppendFormat(" TIK.KAISYA_CD = TK.KAISYA_CD " & vbCrLf)
            End Select

            ' The derived table adds all per-kind rows of one billing code into one line. For
            ' example its 'ZAN' row ZENZAN 5000 and its ZENZAN_URI row 1200 give ZENZAN 6200.
            w_SqlSt.AppendFormat(" INNER JOIN (" & vbCrLf)
            w_SqlSt.AppendFormat(" SELECT " & vbCrLf)
            w_SqlSt.AppendFormat(" SEQSK_CD, " & vbCrLf)
            ' SUM skips NULL, so a column that is NULL on some of a code's rows still adds up the
            ' others.
            w_SqlSt.AppendFormat(" SUM(ZENZAN) AS ZENZAN, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(URI_URIAGE) AS URI_URIAGE, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(URI_HENPIN) AS URI_HENPIN, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(URI_NEBIKI) AS URI_NEBIKI, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(URI_KEIHI) AS URI_KEIHI, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(URI_ZEI) AS URI_ZEI, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(URI_GOKEI) AS URI_GOKEI, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(NYK_GENKIN) AS NYK_GENKIN, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(NYK_KOGITTE) AS NYK_KOGITTE, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(NYK_FURIKOMI) AS NYK_FURIKOMI, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(NYK_TESUURYOU) AS NYK_TESUURYOU, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(NYK_TEGATA) AS NYK_TEGATA, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(NYK_NEBIKI) AS NYK_NEBIKI, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(NYK_MAEFURI) AS NYK_MAEFURI, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(NYK_SOUSAI) AS NYK_SOUSAI, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(NYK_GOKEI) AS NYK_GOKEI, " & vbCrLf)
            w_SqlSt.AppendFormat(" SUM(KONZAN) AS KONZAN " & vbCrLf)
            w_SqlSt.AppendFormat(" FROM WLU32_MAEURI_1 " & vbCrLf)
            w_SqlSt.AppendFormat(" WHERE  " & vbCrLf)
            w_SqlSt.AppendFormat(" TANID = '" & FK01.gstrTanmatu & "' AND " & vbCrLf)
            w_SqlSt.AppendFormat(" KAISYA_CD = '" & FK01.gstrKaiCd & "' " & vbCrLf)
            ' Only this terminal's and company's rows are summed, so other runs' rows never mix
            ' in.
            w_SqlSt.AppendFormat(" GROUP BY SEQSK_CD " & vbCrLf)

            w_SqlSt.AppendFormat(" ) AS WK ON " & vbCrLf)
            ' A billing code becomes a row only when M32_TOKSK has a customer whose own code
            ' equals it. Its master data comes from that customer.
            w_SqlSt.AppendFormat(" WK.SEQSK_CD = TK.TOKSK_CD " & vbCrLf)
            w_SqlSt.AppendFormat("WHERE " & vbCrLf)
            ' Limits the customer master to the signed-in company.
            w_SqlSt.AppendFormat(" TK.KAISYA_CD = '" & FK01.gstrKaiCd & "'" & vbCrLf)

            '-----------------------------------------------------------------------------------
            'SQL実行
            '-----------------------------------------------------------------------------------
            If FK01.gcnnMain.RunSql(w_SqlSt.ToString(), 0) < 0 Then
                ' Any negative result from RunSql counts as failure for this insert.
                PO_ErrMsg = "前受2次ワークの更新に失敗しました。"
                GoTo ErrExit
            End If

            w_intRet = 0

        Catch ex As Exception
            Dim st As New StackTrace
            Dim f As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & f.GetMethod.ReflectedType.ToString & vbCrLf & f.GetMethod.Name
        End Try
        '-----------------------------------------------------------------------------------
        'リターン
        '-----------------------------------------------------------------------------------
ErrExit:
        Return w_intRet

    End Function


End Module
