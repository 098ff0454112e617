' Builds the rows of a per-supplier balance list through two work tables, and every statement that
' touches those tables is limited to the current terminal (gstrTanmatu) and company (gstrKaiCd).
' FncMakeWkTbl_1 turns m_Joken into the shared WHERE fragment m_JokenSql. It then fills
' WLS32_MAESHA_1 with one row per supplier and amount kind, and totals each row. FncMakeWkTbl_2
' sums those rows into one WLS32_MAESHA_2 row per supplier, adds the grouping picked by the report
' type and deletes rows by the exclusion flags. GetData reads WLS32_MAESHA_2 back as detail,
' group-total and company-total rows in print order, so the three calls must run in that order.
Option Strict On
Option Explicit On

Imports System.Text

''' <summary>
''' Shares state with code outside this module: m_Joken supplies the selection, m_frmSyori the
''' progress bar and cancel flag, and gcnnMain runs every statement. Each Integer function here
''' starts its result at -255 and sets C_OK only at the end of a successful run, putting any failure
''' text in PO_ErrMsg.
''' </summary>
Module MDL_LS32_001

    ''==============================================================
    ''前払残高一覧表
    ''==============================================================
#Region "出力するデータを取得するメソッド"
    ''' <summary>
    ''' Joins three SELECTs over WLS32_MAESHA_2 into one query whose rows arrive already in print
    ''' order, and hands PO_ds to ExecuteAdapter. The three builders each read m_Joken.DenkuSyosai.
    ''' It must not change during this call, or the UNION parts would have different column counts
    ''' (17 versus 23).
    ''' </summary>
    Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim P_Str_sql As New Text.StringBuilder
        GetData = -255
        Try

            PO_ErrMsg = ""

            P_Str_sql.Length = 0
            ' Wrapping the UNION in a derived table lets one ORDER BY sort detail and total rows
            ' together. UNION, unlike UNION ALL, also drops rows that are identical in every
            ' column.
            P_Str_sql.AppendLine("SELECT * FROM (")
            P_Str_sql.AppendLine(SubMakeSql_GetSirsk())
            P_Str_sql.AppendLine("UNION ")

            ' For Cd and Kana reports, FncMakeWk2_FromWk1 gives every supplier the same blank
            ' group code, so a group total would carry the same sums as the company total and is
            ' left out.
            If m_Joken.Tyohyo <> TyohyoSyu.Cd And _
                m_Joken.Tyohyo <> TyohyoSyu.Kana Then
                P_Str_sql.AppendLine(SubMakeSql_GetGroupKei())
                P_Str_sql.AppendLine("UNION ")
            End If

            P_Str_sql.AppendLine(SubMakeSql_GetKaisyaKei())
            P_Str_sql.AppendLine(") AS A ")
            ' SORT_KEY1 puts the company total (10) after everything else, GROUP_CD gathers a
            ' group's suppliers, and SORT_KEY2 puts each group total (1) after its details (0).
            ' Example: group A1 with suppliers S02 and S01 comes out as S01, S02, the A1 total,
            ' then the company total.
            P_Str_sql.AppendLine(" ORDER BY SORT_KEY1, GROUP_CD, SORT_KEY2, ")

            ' Kana report types order suppliers inside a group by SIRSK_KM and the others by
            ' SIHSK_CD. Total rows are already placed by the sort keys, so this last key only
            ' orders detail rows.
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Kana, TyohyoSyu.Bnr1Kana, TyohyoSyu.TantoKana
                    P_Str_sql.AppendLine(" SIRSK_KM ")
                Case Else
                    P_Str_sql.AppendLine(" SIHSK_CD ")
            End Select

            ' A negative result is treated as a failed read, and the result stays -255 with the
            ' message below.
            If gcnnMain.ExecuteAdapter(P_Str_sql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "前払残高一覧データの読み込みに失敗しました"
                Exit Try
            End If


            GetData = C_OK

        Catch ex As Exception

            ' GetFrame(0) is this method's own frame, so the message adds the module type and this
            ' function's name after the exception text. The other functions here build their
            ' messages the same way.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & C_CrLf2 & st.GetMethod().ReflectedType.ToString _
                        & C_CrLf & st.GetMethod().Name
        End Try
        Exit Function
    End Function

    '------------------------------------------------------------
    '明細SELECT文字列
    '------------------------------------------------------------
    Public Function SubMakeSql_GetSirsk() As String

        ' Builds the detail part of GetData: one row per supplier from WLS32_MAESHA_2, with both
        ' sort keys 0. A UNION takes its column names from its first SELECT.
        ' SubMakeSql_GetGroupKei and SubMakeSql_GetKaisyaKei must therefore list the same columns
        ' in the same order, under the same DenkuSyosai branch.
        Dim P_Str_sql As New Text.StringBuilder


        P_Str_sql.Length = 0

        P_Str_sql.AppendLine("SELECT ")
        P_Str_sql.AppendLine("0 AS SORT_KEY1, ")    '計順ソートキー（明細＆グループ計：0, 会社計:10)
        P_Str_sql.AppendLine("0 AS SORT_KEY2, ")
        P_Str_sql.AppendLine("WK.GROUP_CD, ")
        P_Str_sql.AppendLine("WK.GROUP_RM, ")
        P_Str_sql.AppendLine("WK.SIHSK_CD, ")
        P_Str_sql.AppendLine("WK.SIRSK_RM, ")
        P_Str_sql.AppendLine("WK.SIRSK_KM, ")
        P_Str_sql.AppendLine("WK.ZEN_ZAN, ")

        ' With DenkuSyosai off, related amounts are merged, giving 17 columns. For example,
        ' SIR_SIIRE 500, SIR_HENPIN -50, SIR_NEBIKI -20 and SIR_KEIHI 30 become SIR_NUKI 460. With
        ' it on, each amount kind keeps its own column, giving 23.
        If m_Joken.DenkuSyosai = False Then
            P_Str_sql.AppendLine("(WK.SIR_SIIRE + WK.SIR_HENPIN + WK.SIR_NEBIKI + WK.SIR_KEIHI) AS SIR_NUKI, ")
            P_Str_sql.AppendLine("WK.SIR_ZEI, ")
            P_Str_sql.AppendLine("WK.SIR_GOKEI, ")
            P_Str_sql.AppendLine("(WK.SHA_GENKIN + WK.SHA_KOGITTE + WK.SHA_FURIKOMI + WK.SHA_TESUURYOU) AS SHA_GENYOKIN, ")
            P_Str_sql.AppendLine("WK.SHA_TEGATA, ")
            P_Str_sql.AppendLine("WK.SHA_NEBIKI, ")
            ' SHA_MAEFURI has no column of its own in either layout; it is always folded into
            ' SHA_SOUSAI.
            P_Str_sql.AppendLine("(WK.SHA_SOUSAI + WK.SHA_MAEFURI) AS SHA_SOUSAI, ")
            P_Str_sql.AppendLine("WK.SHA_GOKEI, ")
        Else
            P_Str_sql.AppendLine("WK.SIR_SIIRE, ")
            P_Str_sql.AppendLine("WK.SIR_HENPIN, ")
            P_Str_sql.AppendLine("WK.SIR_NEBIKI, ")
            P_Str_sql.AppendLine("WK.SIR_KEIHI, ")
            P_Str_sql.AppendLine("WK.SIR_ZEI, ")
            P_Str_sql.AppendLine("WK.SIR_GOKEI, ")
            P_Str_sql.AppendLine("WK.SHA_GENKIN, ")
            P_Str_sql.AppendLine("WK.SHA_KOGITTE, ")
            P_Str_sql.AppendLine("WK.SHA_FURIKOMI, ")
            P_Str_sql.AppendLine("WK.SHA_TESUURYOU, ")
            P_Str_sql.AppendLine("WK.SHA_TEGATA, ")
            P_Str_sql.AppendLine("WK.SHA_NEBIKI, ")
            P_Str_sql.AppendLine("(WK.SHA_SOUSAI + WK.SHA_MAEFURI) AS SHA_SOUSAI, ")
            P_Str_sql.AppendLine("WK.SHA_GOKEI, ")
        End If

        P_Str_sql.AppendLine("WK.KON_ZAN ")


        P_Str_sql.AppendLine("FROM WLS32_MAESHA_2 AS WK ")

        ' The INNER JOIN drops any work row whose SIHSK_CD has no M42_SIRSK row for the same
        ' company. The group and company totals read WLS32_MAESHA_2 without this join.
        P_Str_sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
        P_Str_sql.AppendLine(" SK.SIRSK_CD = WK.SIHSK_CD AND SK.KAISYA_CD = WK.KAISYA_CD ")

        P_Str_sql.AppendLine("WHERE ")
        ' TANID and KAISYA_CD keep each terminal's rows apart in the shared work table, and every
        ' work-table statement in this module filters on both.
        P_Str_sql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND WK.KAISYA_CD = '" & gstrKaiCd & "' ")

        Return P_Str_sql.ToString

    End Function

    '------------------------------------------------------------
    'グループ計SELECT文字列
    '------------------------------------------------------------
    Public Function SubMakeSql_GetGroupKei() As String

        ' Builds one subtotal row per GROUP_CD and GROUP_RM pair. Its SORT_KEY1 of 0 and SORT_KEY2
        ' of 1 make it sort directly after the details of its group. GetData uses it only for
        ' report types that group suppliers.
        Dim P_Str_sql As New StringBuilder

        P_Str_sql.Length = 0

        P_Str_sql.AppendLine("SELECT ")
        P_Str_sql.AppendLine("0 AS SORT_KEY1, ")
        P_Str_sql.AppendLine("1 AS SORT_KEY2, ")
        P_Str_sql.AppendLine("WK.GROUP_CD, ")
        P_Str_sql.AppendLine("WK.GROUP_RM, ")
        ' Blank SIHSK_CD and SIRSK_KM fill the positions of the detail columns. The label is
        ' carried in SIRSK_RM, which holds the supplier name in detail rows.
        P_Str_sql.AppendLine("'' AS SIHSK_CD, ")
        P_Str_sql.AppendLine("('＊　' + WK.GROUP_RM + '計　＊') AS SIRSK_RM, ")
        P_Str_sql.AppendLine("'' AS SIRSK_KM, ")
        P_Str_sql.AppendLine("SUM(WK.ZEN_ZAN) AS ZEN_ZAN, ")

        If m_Joken.DenkuSyosai = False Then
            P_Str_sql.AppendLine("(SUM(WK.SIR_SIIRE) + SUM(WK.SIR_HENPIN) + SUM(WK.SIR_NEBIKI) + SUM(WK.SIR_KEIHI)) AS SIR_NUKI, ")
            ' These SUM columns can stay unnamed because the UNION takes its names from the detail
            ' query.
            P_Str_sql.AppendLine("SUM(WK.SIR_ZEI), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_GOKEI), ")
            P_Str_sql.AppendLine("(SUM(WK.SHA_GENKIN) + SUM(WK.SHA_KOGITTE) + SUM(WK.SHA_FURIKOMI) + SUM(WK.SHA_TESUURYOU)) AS SHA_GENYOKIN, ")
            P_Str_sql.AppendLine("SUM(WK.SHA_TEGATA), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_NEBIKI), ")
            P_Str_sql.AppendLine("(SUM(WK.SHA_SOUSAI) + SUM(WK.SHA_MAEFURI)) AS SHA_SOUSAI, ")
            P_Str_sql.AppendLine("SUM(WK.SHA_GOKEI), ")
        Else
            P_Str_sql.AppendLine("SUM(WK.SIR_SIIRE), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_HENPIN), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_NEBIKI), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_KEIHI), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_ZEI), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_GOKEI), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_GENKIN), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_KOGITTE), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_FURIKOMI), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_TESUURYOU), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_TEGATA), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_NEBIKI), ")
            P_Str_sql.AppendLine("(SUM(WK.SHA_SOUSAI) + SUM(WK.SHA_MAEFURI)) AS SHA_SOUSAI, ")
            P_Str_sql.AppendLine("SUM(WK.SHA_GOKEI), ")
        End If

        P_Str_sql.AppendLine("SUM(WK.KON_ZAN) ")

        P_Str_sql.AppendLine("FROM WLS32_MAESHA_2 AS WK ")

        P_Str_sql.AppendLine("WHERE ")
        P_Str_sql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND WK.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' Grouping by name as well as code means a GROUP_CD whose GROUP_RM differs between rows
        ' gives one subtotal row per name.
        P_Str_sql.AppendLine("GROUP BY WK.GROUP_CD, WK.GROUP_RM ")

        Return P_Str_sql.ToString

    End Function

    '------------------------------------------------------------
    '会社計SELECT文字列
    '------------------------------------------------------------
    Public Function SubMakeSql_GetKaisyaKei() As String

        ' Builds the single company-total row. Its sort keys of 10 place it after every detail and
        ' group row, and its blank GROUP_CD keeps it out of any group.
        Dim P_Str_sql As New StringBuilder

        P_Str_sql.Length = 0

        P_Str_sql.AppendLine("SELECT ")
        P_Str_sql.AppendLine("10 AS SORT_KEY1, ")   '計順ソートキー（明細＆グループ計：0, 会社計:10)
        P_Str_sql.AppendLine("10 AS SORT_KEY2, ")
        P_Str_sql.AppendLine("'' AS GROUP_CD, ")
        P_Str_sql.AppendLine("'' AS GROUP_RM, ")
        ' SIHSK_CD here is a full-width space rather than the empty string used by the group
        ' total.
        P_Str_sql.AppendLine("'　' AS SIHSK_CD, ")
        P_Str_sql.AppendLine("('＊　" & gstrKaiRyk & "計　＊') AS SIRSK_RM, ")
        P_Str_sql.AppendLine("'' AS SIRSK_KM, ")
        P_Str_sql.AppendLine("SUM(WK.ZEN_ZAN) AS ZEN_ZAN, ")

        If m_Joken.DenkuSyosai = False Then
            P_Str_sql.AppendLine("(SUM(WK.SIR_SIIRE) + SUM(WK.SIR_HENPIN) + SUM(WK.SIR_NEBIKI) + SUM(WK.SIR_KEIHI)) AS SIR_NUKI, ")
            P_Str_sql.AppendLine("SUM(WK.SIR_ZEI), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_GOKEI), ")
            P_Str_sql.AppendLine("(SUM(WK.SHA_GENKIN) + SUM(WK.SHA_KOGITTE) + SUM(WK.SHA_FURIKOMI) + SUM(WK.SHA_TESUURYOU)) AS SHA_GENYOKIN, ")
            P_Str_sql.AppendLine("SUM(WK.SHA_TEGATA), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_NEBIKI), ")
            P_Str_sql.AppendLine("(SUM(WK.SHA_SOUSAI) + SUM(WK.SHA_MAEFURI)) AS SHA_SOUSAI, ")
            P_Str_sql.AppendLine("SUM(WK.SHA_GOKEI), ")
        Else
            P_Str_sql.AppendLine("SUM(WK.SIR_SIIRE), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_HENPIN), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_NEBIKI), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_KEIHI), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_ZEI), ")
            P_Str_sql.AppendLine("SUM(WK.SIR_GOKEI), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_GENKIN), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_KOGITTE), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_FURIKOMI), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_TESUURYOU), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_TEGATA), ")
            P_Str_sql.AppendLine("SUM(WK.SHA_NEBIKI), ")
            P_Str_sql.AppendLine("(SUM(WK.SHA_SOUSAI) + SUM(WK.SHA_MAEFURI)) AS SHA_SOUSAI, ")
            P_Str_sql.AppendLine("SUM(WK.SHA_GOKEI), ")
        End If

        P_Str_sql.AppendLine("SUM(WK.KON_ZAN) ")

        P_Str_sql.AppendLine("FROM WLS32_MAESHA_2 AS WK ")

        P_Str_sql.AppendLine("WHERE ")
        ' With no GROUP BY this returns exactly one row even when no work rows match; in that case
        ' every SUM is NULL rather than 0.
        P_Str_sql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND WK.KAISYA_CD = '" & gstrKaiCd & "' ")

        Return P_Str_sql.ToString

    End Function

    ''' <summary>
    ''' 前払データの金額をワークテーブルに集計し、未相殺額を算定する
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncMakeWkTbl_1( _
                                ByRef PO_ErrMsg As String _
                                ) As Integer

        ' Runs the first stage in a fixed order: build m_JokenSql, clear this terminal's
        ' WLS32_MAESHA_1 rows, insert balance rows, insert slip-amount rows, then total each row.
        ' A failure in any step ends the run with -255. After each of the three data steps a
        ' cancel click is checked and stops the run with the cancel message.
        Dim P_Str_sql As New StringBuilder
        FncMakeWkTbl_1 = -255
        Try

            PO_ErrMsg = ""

            ' 3 matches the three CountUp(0) calls below.
            m_frmSyori.SetBarValue(3, 0, 0)

            '条件文字列の作成
            If SubMakeJokenSql(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            'ワークの削除
            P_Str_sql.Length = 0
            ' Old rows must go first because FncMakeWk2_FromWk1 sums every row for the terminal
            ' and company, so rows left from an earlier run would be counted again.
            P_Str_sql.AppendLine("DELETE FROM WLS32_MAESHA_1 WHERE TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")
            If gcnnMain.RunSql(P_Str_sql.ToString, 0) < C_OK Then
                PO_ErrMsg = "ワークテーブルのクリアに失敗しました"
                ' Exit Function leaves the result at -255 with the message set; the cancel checks
                ' below leave the same way.
                Exit Function
            End If

            '残高データからのデータ抽出
            If FncMakeWk1_ZanData(PO_ErrMsg) < C_OK Then
                Exit Try
            End If

            m_frmSyori.CountUp(0)
            ' DoEvents processes pending window messages, so a click on the form's cancel button
            ' can set CancelClicked before it is read.
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '仕入支払データからのデータ抽出
            If FncMakeWk1_SirSiharaiData(PO_ErrMsg) < 0 Then
                Exit Try
            End If
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '合計、残高の更新
            If FncMakeWk1_TotalZan(PO_ErrMsg) < 0 Then
                Exit Try
            End If

            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            FncMakeWkTbl_1 = C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & C_CrLf2 & st.GetMethod().ReflectedType.ToString _
                        & C_CrLf & st.GetMethod().Name
        End Try
        Exit Function

    End Function

    ''' <summary>
    ''' Shared WHERE fragment built by SubMakeJokenSql and appended by FncMakeWk1_ZanData and
    ''' FncMakeWk1_SirSiharaiData. It refers to the aliases ZAN (M64_SIHSK_ZAN) and SK (M42_SIRSK),
    ''' so it only fits queries that use both aliases.
    ''' </summary>
    Public m_JokenSql As StringBuilder = New StringBuilder
    ''' <summary>
    ''' Turns each non-empty selection field into one condition ending in AND. The caller must
    ''' append one more condition to finish the clause, and both callers add SK.KAISYA_CD. With no
    ''' fields set the fragment is empty, and WHERE is followed only by the company condition.
    ''' Returns C_OK in every case and never sets PO_ErrMsg.
    ''' </summary>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer

        ' Cleared first so a second run does not keep the conditions from the last one.
        m_JokenSql.Length = 0
        Dim P_Str_Where As Text.StringBuilder = New StringBuilder
        Dim P_ds As DataSet = New DataSet
        SubMakeJokenSql = -255

        With m_Joken

            '仕入先コード
            If .SihskCdFr <> "" Then
                ' Both bounds are inclusive, and either may be empty to leave that side open.
                ' These two use Append rather than AppendLine; the leading space of each fragment
                ' keeps the words apart.
                m_JokenSql.Append(" ZAN.SIHSK_CD >= '" & Com06_ForSql(.SihskCdFr, False) & "' AND")
            End If
            If .SihskCdTo <> "" Then
                m_JokenSql.Append(" ZAN.SIHSK_CD <= '" & Com06_ForSql(.SihskCdTo, False) & "' AND")
            End If

            '事業コード
            If .SirJigyouCd <> "" Then
                ' The remaining filters compare columns of the supplier master (alias SK) for
                ' equality with the given value.
                m_JokenSql.AppendLine(" SK.JIGYOU_CD = '" & Com06_ForSql(.SirJigyouCd, False) & "' AND")
            End If

            '仕入先担当者コード
            If .SirTanCd <> "" Then
                m_JokenSql.AppendLine(" SK.EIG_TNT_CD = '" & Com06_ForSql(.SirTanCd, False) & "' AND")
            End If

            '仕入先地区コード
            If .SirTikuCd <> "" Then
                m_JokenSql.AppendLine(" SK.TIKU_CD = '" & Com06_ForSql(.SirTikuCd, False) & "' AND")
            End If

            '仕入先区分1
            If .SirskKbn1 <> "" Then
                m_JokenSql.AppendLine(" SK.SIRSK_KBN1 = '" & Com06_ForSql(.SirskKbn1, False) & "' AND")
            End If

            '仕入先区分2
            If .SirskKbn2 <> "" Then
                m_JokenSql.AppendLine(" SK.SIRSK_KBN2 = '" & Com06_ForSql(.SirskKbn2, False) & "' AND")
            End If

            '仕入先区分3
            If .SirskKbn3 <> "" Then
                m_JokenSql.AppendLine(" SK.SIRSK_KBN3 = '" & Com06_ForSql(.SirskKbn3, False) & "' AND")
            End If

            '仕入先区分4
            If .SirskKbn4 <> "" Then
                m_JokenSql.AppendLine(" SK.SIRSK_KBN4 = '" & Com06_ForSql(.SirskKbn4, False) & "' AND")
            End If

            '仕入先区分5
            If .SirskKbn5 <> "" Then
                m_JokenSql.AppendLine(" SK.SIRSK_KBN5 = '" & Com06_ForSql(.SirskKbn5, False) & "' AND")
            End If

            '自社取引
            If .Jisya = JisyaSyuturyoku.Nasi Then
                ' Ari adds no condition. Nasi drops suppliers whose SIRSK_SYUBETU is 1, and Nomi
                ' keeps only those suppliers.
                m_JokenSql.AppendLine(" SK.SIRSK_SYUBETU <> 1 AND")
            ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                m_JokenSql.AppendLine(" SK.SIRSK_SYUBETU = 1 AND")
            End If

            SubMakeJokenSql = C_OK
        End With

    End Function

    ''' <summary>
    '''残高データからワークテーブルにデータを生成
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <returns> </returns>
    ''' <history>
    ''' </history>
    Private Function FncMakeWk1_ZanData( _
                                ByRef PO_ErrMsg As String _
                                ) As Integer

        ' Inserts one ZAN row for each supplier that has both a master row and a balance master
        ' row for the company and passes m_JokenSql. The row carries ST_MAZN_KIN into KAISI_ZAN,
        ' which FncMakeWk1_TotalZan adds into both ZENZAN and KONZAN.
        Dim P_Str_sql As New StringBuilder
        FncMakeWk1_ZanData = -255
        Try

            PO_ErrMsg = ""

            P_Str_sql.Length = 0
            P_Str_sql.AppendLine("INSERT INTO WLS32_MAESHA_1 (")
            P_Str_sql.AppendLine(" TANID, ")
            P_Str_sql.AppendLine(" KAISYA_CD, ")
            P_Str_sql.AppendLine(" DATA_TYPE, ")
            P_Str_sql.AppendLine(" SIRSK_CD, ")
            P_Str_sql.AppendLine(" SIHSK_CD, ")
            P_Str_sql.AppendLine(" KAISI_ZAN, ")
            P_Str_sql.AppendLine(" TRK_YMD , ")
            P_Str_sql.AppendLine(" MNT_YMD , ")
            P_Str_sql.AppendLine(" INPMAN ")
            P_Str_sql.AppendLine(") ")
            P_Str_sql.AppendLine(" SELECT ")
            P_Str_sql.AppendLine(" '" & gstrTanmatu & "', ")    'TANID
            P_Str_sql.AppendLine(" '" & gstrKaiCd & "', ")      'KAISYA_CD
            P_Str_sql.AppendLine(" 'ZAN', ")                    'DATA_TYPE
            ' SIRSK_CD and SIHSK_CD receive the same value, since the join matches ZAN.SIHSK_CD to
            ' SK.SIRSK_CD.
            P_Str_sql.AppendLine(" SK.SIRSK_CD, ")              'SIRSK_CD
            P_Str_sql.AppendLine(" ZAN.SIHSK_CD, ")             'SIHSK_CD
            P_Str_sql.AppendLine(" ZAN.ST_MAZN_KIN, ")          'KAISI_ZAN
            P_Str_sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ") 'TRK_YMD
            P_Str_sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ") 'MNT_YMD
            P_Str_sql.AppendLine(" '" & gstrInpMan & "' ")          'INPMAN

            P_Str_sql.AppendLine("FROM")
            P_Str_sql.AppendLine(" M42_SIRSK AS SK ")

            ' Suppliers without a balance master row get no ZAN row. The slip passes use the same
            ' inner join, so such suppliers get no slip rows either.
            P_Str_sql.AppendLine(" INNER JOIN M64_SIHSK_ZAN AS ZAN ON ")
            P_Str_sql.AppendLine(" ZAN.SIHSK_CD = SK.SIRSK_CD AND ")
            P_Str_sql.AppendLine(" ZAN.KAISYA_CD = SK.KAISYA_CD ")

            P_Str_sql.AppendLine("WHERE")

            '条件文の追加
            P_Str_sql.AppendLine(m_JokenSql.ToString)

            ' Closes the trailing AND left by m_JokenSql.
            P_Str_sql.AppendLine(" SK.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(P_Str_sql.ToString, 0) <> C_OK Then
                PO_ErrMsg = "前払1次ワークの更新に失敗しました。(残高データ)"
                Exit Try
            End If

            FncMakeWk1_ZanData = C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & C_CrLf2 & st.GetMethod().ReflectedType.ToString _
                        & C_CrLf & st.GetMethod().Name
        End Try
        Exit Function
    End Function

    ''' <summary>
    '''仕入支払データからワークテーブルにデータを生成
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <returns> </returns>
    ''' <history>
    ''' </history>
    Private Function FncMakeWk1_SirSiharaiData( _
                                ByRef PO_ErrMsg As String _
                                ) As Integer

        ' Inserts period and pre-period slip amounts with one INSERT…SELECT per KinKbn value, each
        ' grouped by SIHSK_CD. A supplier therefore gets up to 16 rows, each filling one amount
        ' column. Slips come from R24_SIRSHAMAE, joined to the supplier, balance and slip-code
        ' masters and filtered by m_JokenSql.
        Dim P_Str_sql As New StringBuilder
        FncMakeWk1_SirSiharaiData = -255
        Try

            PO_ErrMsg = ""
            ' 0 To 15 covers KinKbn from Siire to ZanSiharai. A new member needs a new bound plus
            ' a column case, a DATA_TYPE case and a filter case.
            For i As Integer = 0 To 15
                P_Str_sql.Length = 0
                P_Str_sql.AppendLine("INSERT INTO WLS32_MAESHA_1 (")
                P_Str_sql.AppendLine(" TANID, ")
                P_Str_sql.AppendLine(" KAISYA_CD, ")
                P_Str_sql.AppendLine(" DATA_TYPE, ")
                P_Str_sql.AppendLine(" SIHSK_CD, ")
                ' Only the amount column chosen by i is named in this INSERT. The SELECT below
                ' must keep the same position for its amount expression.
                Select Case i
                    Case KinKbn.Siire
                        P_Str_sql.AppendLine(" SIR_SIIRE, ")
                    Case KinKbn.Henpin
                        P_Str_sql.AppendLine(" SIR_HENPIN, ")
                    Case KinKbn.Nebiki
                        P_Str_sql.AppendLine(" SIR_NEBIKI, ")
                    Case KinKbn.Keihi
                        P_Str_sql.AppendLine(" SIR_KEIHI, ")
                    Case KinKbn.Sirzei
                        P_Str_sql.AppendLine(" SIR_ZEI, ")
                    Case KinKbn.GenSirTotal
                        P_Str_sql.AppendLine(" GEN_SIR_TOTAL, ")
                    Case KinKbn.ShaGenkin
                        P_Str_sql.AppendLine(" SHA_GENKIN, ")
                    Case KinKbn.ShaKogitte
                        P_Str_sql.AppendLine(" SHA_KOGITTE, ")
                    Case KinKbn.ShaFurikomi
                        P_Str_sql.AppendLine(" SHA_FURIKOMI, ")
                    Case KinKbn.ShaTesuuryou
                        P_Str_sql.AppendLine(" SHA_TESUURYOU, ")
                    Case KinKbn.ShaTegata
                        P_Str_sql.AppendLine(" SHA_TEGATA, ")
                    Case KinKbn.ShaNebiki
                        P_Str_sql.AppendLine(" SHA_NEBIKI, ")
                    Case KinKbn.ShaMaeFuri
                        P_Str_sql.AppendLine(" SHA_MAEFURI, ")
                    Case KinKbn.ShaSousai
                        P_Str_sql.AppendLine(" SHA_SOUSAI, ")
                    Case KinKbn.ZanKaikake
                        P_Str_sql.AppendLine(" ZENZAN_SIR, ")
                    Case KinKbn.ZanSiharai
                        P_Str_sql.AppendLine(" ZENZAN_SHA, ")
                End Select

                P_Str_sql.AppendLine(" TRK_YMD , ")
                P_Str_sql.AppendLine(" MNT_YMD , ")
                P_Str_sql.AppendLine(" INPMAN ")
                P_Str_sql.AppendLine(")  ")

                P_Str_sql.AppendLine(" SELECT ")
                P_Str_sql.AppendLine(" '" & gstrTanmatu & "', ")    'TANID
                P_Str_sql.AppendLine(" '" & gstrKaiCd & "', ")      'KAISYA_CD

                ' DATA_TYPE repeats the column name, so each row records which amount it carries.
                Select Case i
                    Case KinKbn.Siire
                        P_Str_sql.AppendLine(" 'SIR_SIIRE', ")        'DATA_TYPE
                    Case KinKbn.Henpin
                        P_Str_sql.AppendLine(" 'SIR_HENPIN', ")       'DATA_TYPE
                    Case KinKbn.Nebiki
                        P_Str_sql.AppendLine(" 'SIR_NEBIKI', ")       'DATA_TYPE
                    Case KinKbn.Keihi
                        P_Str_sql.AppendLine(" 'SIR_KEIHI', ")        'DATA_TYPE
                    Case KinKbn.Sirzei
                        P_Str_sql.AppendLine(" 'SIR_ZEI', ")          'DATA_TYPE
                    Case KinKbn.GenSirTotal
                        P_Str_sql.AppendLine(" 'GEN_SIR_TOTAL', ")    'DATA_TYPE
                    Case KinKbn.ShaGenkin
                        P_Str_sql.AppendLine(" 'SHA_GENKIN', ")       'DATA_TYPE
                    Case KinKbn.ShaKogitte
                        P_Str_sql.AppendLine(" 'SHA_KOGITTE', ")      'DATA_TYPE
                    Case KinKbn.ShaFurikomi
                        P_Str_sql.AppendLine(" 'SHA_FURIKOMI', ")     'DATA_TYPE
                    Case KinKbn.ShaTesuuryou
                        P_Str_sql.AppendLine(" 'SHA_TESUURYOU', ")    'DATA_TYPE
                    Case KinKbn.ShaTegata
                        P_Str_sql.AppendLine(" 'SHA_TEGATA', ")       'DATA_TYPE
                    Case KinKbn.ShaNebiki
                        P_Str_sql.AppendLine(" 'SHA_NEBIKI', ")       'DATA_TYPE
                    Case KinKbn.ShaMaeFuri
                        P_Str_sql.AppendLine(" 'SHA_MAEFURI', ")      'DATA_TYPE
                    Case KinKbn.ShaSousai
                        P_Str_sql.AppendLine(" 'SHA_SOUSAI', ")       'DATA_TYPE
                    Case KinKbn.ZanKaikake
                        P_Str_sql.AppendLine(" 'ZENZAN_SIR', ")       'DATA_TYPE
                    Case KinKbn.ZanSiharai
                        P_Str_sql.AppendLine(" 'ZENZAN_SHA', ")       'DATA_TYPE
                End Select

                P_Str_sql.AppendLine(" TUR.SIHSK_CD, ")             'SIHSK

                ' Passes 0 to 3 sum ZEIOFF alone, and Sirzei sums only a tax column. ZanKaikake
                ' and every other pass add ZEIOFF to a tax sum, and ISNULL turns an empty sum into
                ' 0. For slips totalling ZEIOFF 1000 and ZEI 100, a Siire pass writes 1000 and a
                ' ShaGenkin pass would write 1100.
                If i <= KinKbn.Keihi Then
                    P_Str_sql.AppendLine(" ISNULL(SUM(TUR.ZEIOFF), 0) AS ZEIOFF,")
                ElseIf i = KinKbn.Sirzei Then
                    ' When ZeiSyutuHou is Gyou the tax comes from ZEI, otherwise from IKKATUZEI.
                    ' ZanKaikake makes the same choice, but the remaining passes always use ZEI.
                    If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                        P_Str_sql.AppendLine(" ISNULL(SUM(TUR.ZEI), 0) AS ZEI,")
                    Else
                        P_Str_sql.AppendLine(" ISNULL(SUM(TUR.IKKATUZEI), 0) AS IKKATUZEI,")
                    End If
                ElseIf i = KinKbn.ZanKaikake Then
                    If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                        P_Str_sql.AppendLine(" ISNULL(SUM(TUR.ZEIOFF), 0) + ISNULL(SUM(TUR.ZEI), 0) AS KIN,")
                    Else
                        P_Str_sql.AppendLine(" ISNULL(SUM(TUR.ZEIOFF), 0) + ISNULL(SUM(TUR.IKKATUZEI), 0) AS KIN,")
                    End If
                Else
                    P_Str_sql.AppendLine(" ISNULL(SUM(TUR.ZEIOFF), 0) + ISNULL(SUM(TUR.ZEI), 0) AS KIN,")
                End If

                P_Str_sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ") 'TRK_YMD
                P_Str_sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ") 'MNT_YMD
                P_Str_sql.AppendLine(" '" & gstrInpMan & "' ")          'INPMAN

                P_Str_sql.AppendLine("FROM")
                P_Str_sql.AppendLine(" M42_SIRSK AS SK ")

                P_Str_sql.AppendLine(" INNER JOIN M64_SIHSK_ZAN AS ZAN ON ")
                P_Str_sql.AppendLine(" ZAN.SIHSK_CD = SK.SIRSK_CD AND ZAN.KAISYA_CD = SK.KAISYA_CD ")

                ' Only slips with KEIJO_FL = 1 count. The balance master join also supplies
                ' ZAN.ST_KAZN_YMD for the pre-period date test.
                P_Str_sql.AppendLine(" INNER JOIN R24_SIRSHAMAE AS TUR ON ")
                P_Str_sql.AppendLine(" TUR.KEIJO_FL = 1 AND ")
                P_Str_sql.AppendLine(" TUR.SIHSK_CD = SK.SIRSK_CD AND TUR.KAISYA_CD = SK.KAISYA_CD ")

                ' The slip-code master supplies MHAR_FUGO and GENKAKE_FL for the passes that
                ' select by those flags instead of by a single code.
                P_Str_sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
                P_Str_sql.AppendLine(" DN.DENKU_CD = TUR.DENKU_CD AND DN.KAISYA_CD = TUR.KAISYA_CD ")

                P_Str_sql.AppendLine("WHERE")

                Select Case i
                    Case KinKbn.Siire
                        ' Passes 0 to 3 each take exactly one slip code, 130 to 133 in KinKbn
                        ' order.
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN (")
                        P_Str_sql.AppendLine("'130') AND ")

                    Case KinKbn.Henpin
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN (")
                        P_Str_sql.AppendLine("'131') AND ")

                    Case KinKbn.Nebiki
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN (")
                        P_Str_sql.AppendLine("'132') AND ")

                    Case KinKbn.Keihi
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN (")
                        P_Str_sql.AppendLine("'133') AND ")

                    Case KinKbn.Sirzei
                        '仕入消費税にプラスマイナスは無し
                        P_Str_sql.AppendLine(" DN.GENKAKE_FL NOT IN ")
                        ' Sirzei takes every slip code with GENKAKE_FL other than 1 or 2 and
                        ' MHAR_FUGO of -1. ZanKaikake uses the same code filter, but a different
                        ' date window and amount expression.
                        P_Str_sql.AppendLine("(2, ")
                        P_Str_sql.AppendLine(" 1) AND")
                        P_Str_sql.AppendLine(" DN.MHAR_FUGO = -1 AND ")

                    Case KinKbn.GenSirTotal
                        ' GenSirTotal takes slip codes with MHAR_FUGO = 1 and GENKAKE_FL other
                        ' than 1 or 2.
                        P_Str_sql.AppendLine(" DN.MHAR_FUGO = 1  AND")
                        P_Str_sql.AppendLine(" DN.GENKAKE_FL NOT IN ")
                        P_Str_sql.AppendLine("(2, ")
                        P_Str_sql.AppendLine(" 1) AND")

                    Case KinKbn.ShaGenkin
                        ' Each of these payment passes takes one code: 382 SHA_GENKIN, 383
                        ' SHA_KOGITTE, 380 SHA_FURIKOMI, 381 SHA_TESUURYOU, 384 SHA_TEGATA, 387
                        ' SHA_NEBIKI and 389 SHA_MAEFURI.
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('382') AND ")

                    Case KinKbn.ShaKogitte
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('383') AND ")

                    Case KinKbn.ShaFurikomi
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('380') AND ")

                    Case KinKbn.ShaTesuuryou
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('381') AND ")

                    Case KinKbn.ShaTegata
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('384') AND ")

                    Case KinKbn.ShaNebiki
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('387') AND ")

                    Case KinKbn.ShaMaeFuri
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) IN ('389') AND ")

                    Case KinKbn.ShaSousai
                        ' ShaSousai takes every MHAR_FUGO = 1 code except 380 to 384 and 387.
                        P_Str_sql.AppendLine(" DN.MHAR_FUGO = 1 AND")
                        P_Str_sql.AppendLine(" RTRIM(TUR.DENKU_CD) NOT IN (")
                        P_Str_sql.AppendLine("'382', ")
                        P_Str_sql.AppendLine("'383', ")
                        P_Str_sql.AppendLine("'380', ")
                        P_Str_sql.AppendLine("'381', ")
                        P_Str_sql.AppendLine("'384', ")
                        P_Str_sql.AppendLine("'387'")
                        P_Str_sql.AppendLine(") AND ")


                    Case KinKbn.ZanKaikake
                        '残仕入消費税にプラスマイナスは無し
                        P_Str_sql.AppendLine(" DN.MHAR_FUGO = -1 AND")
                        P_Str_sql.AppendLine(" DN.GENKAKE_FL NOT IN ")
                        P_Str_sql.AppendLine("(2, ")
                        P_Str_sql.AppendLine(" 1) AND")

                    Case KinKbn.ZanSiharai
                        '残諸費用は前払相殺以外を加算、減算双方あり
                        P_Str_sql.AppendLine(" ( DN.MHAR_FUGO = 1 OR ")
                        P_Str_sql.AppendLine(" DN.DENKU_CD = '389' OR ")
                        P_Str_sql.AppendLine(" DN.DENKU_CD = '387'  ) AND ")

                End Select

                '残金額は前期以内がない場合が有る
                ',前期残があれば開始残との差額を計上する事が必要
                '抽出日から過去に遡って、それぞれの残($)で計上する必要がある。
                If i = KinKbn.ZanKaikake Or i = KinKbn.ZanSiharai Then
                    ' The last two passes read slips after ST_KAZN_YMD and before KikanFr, both
                    ' ends excluded. All other passes read KikanFr to KikanTo, both ends included.
                    ' A slip dated exactly KikanFr therefore counts in the period columns, never
                    ' in ZENZAN_SIR or ZENZAN_SHA. One dated exactly ST_KAZN_YMD counts in neither
                    ' window.
                    P_Str_sql.AppendLine(" TUR.DEN_YMD > ZAN.ST_KAZN_YMD AND")
                    P_Str_sql.AppendLine(" TUR.DEN_YMD < '" & Com06_ForSql(m_Joken.KikanFr, False) & "' AND")
                Else
                    P_Str_sql.AppendLine(" (TUR.DEN_YMD BETWEEN '" & Com06_ForSql(m_Joken.KikanFr, False) & "' AND '" & Com06_ForSql(m_Joken.KikanTo, False) & "') AND")
                End If

                '条件文の追加
                P_Str_sql.AppendLine(m_JokenSql.ToString)

                P_Str_sql.AppendLine(" SK.KAISYA_CD = '" & gstrKaiCd & "' ")

                ' Grouping by SIHSK_CD alone gives at most one row per supplier per pass.
                P_Str_sql.AppendLine("GROUP BY TUR.SIHSK_CD ")

                ' A failing statement stops the loop with the rows of earlier passes still
                ' inserted. They are removed by the delete at the start of the next FncMakeWkTbl_1
                ' run.
                If gcnnMain.RunSql(P_Str_sql.ToString, 0) <> C_OK Then
                    PO_ErrMsg = "前払2次ワークの更新に失敗しました。(仕入支払データ)"
                    Exit Try
                End If
            Next

            FncMakeWk1_SirSiharaiData = C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & C_CrLf2 & st.GetMethod().ReflectedType.ToString _
                        & C_CrLf & st.GetMethod().Name
        End Try
        Exit Function
    End Function

    ''' <summary>
    '''合計と残高を更新する
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <returns> </returns>
    ''' <history>
    ''' </history>
    Private Function FncMakeWk1_TotalZan( _
                                ByRef PO_ErrMsg As String _
                                ) As Integer

        ' Fills the derived columns of each WLS32_MAESHA_1 row for this terminal and company. Each
        ' row carries one amount kind, so the row-level sums add up to the supplier's figures once
        ' FncMakeWk2_FromWk1 sums the rows.
        Dim P_Str_sql As New StringBuilder
        FncMakeWk1_TotalZan = -255
        Try

            PO_ErrMsg = ""

            P_Str_sql.Length = 0
            P_Str_sql.AppendLine("UPDATE WLS32_MAESHA_1 SET ")

            ' SIR_GOKEI adds the four purchase-side amounts and SIR_ZEI. SHA_GOKEI adds all eight
            ' payment-side amounts, SHA_MAEFURI included.
            P_Str_sql.AppendLine(" SIR_GOKEI = SIR_SIIRE + SIR_HENPIN + SIR_NEBIKI + SIR_KEIHI + SIR_ZEI, ")
            P_Str_sql.AppendLine(" SHA_GOKEI = SHA_GENKIN + SHA_KOGITTE + SHA_FURIKOMI + SHA_TESUURYOU + SHA_TEGATA + SHA_NEBIKI + SHA_SOUSAI + SHA_MAEFURI, ")
            ' ZENZAN is the balance master amount plus the two pre-period sums.
            P_Str_sql.AppendLine(" ZENZAN = KAISI_ZAN + ZENZAN_SIR + ZENZAN_SHA, ")
            ' KONZAN continues ZENZAN with every period amount. Take a ZAN row with KAISI_ZAN
            ' 1000, a ZENZAN_SIR row of 200, a SIR_SIIRE row of 300 and a SHA_GENKIN row of 100,
            ' other columns 0. The rows get KONZAN 1000, 200, 300 and 100, which sum to 1600 per
            ' supplier.
            P_Str_sql.AppendLine(" KONZAN = KAISI_ZAN + ZENZAN_SIR + ZENZAN_SHA +  SIR_SIIRE + SIR_HENPIN + SIR_NEBIKI + SIR_KEIHI + SIR_ZEI + SHA_GENKIN + SHA_KOGITTE + SHA_FURIKOMI + SHA_TESUURYOU + SHA_TEGATA + SHA_NEBIKI + SHA_SOUSAI + SHA_MAEFURI ")
            P_Str_sql.AppendLine("WHERE")

            P_Str_sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")
            P_Str_sql.AppendLine(" KAISYA_CD ='" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(P_Str_sql.ToString, 0) <> C_OK Then
                PO_ErrMsg = "前払1次ワークの更新に失敗しました。(合計、残高)"
                Exit Try
            End If

            FncMakeWk1_TotalZan = C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & C_CrLf2 & st.GetMethod().ReflectedType.ToString _
                        & C_CrLf & st.GetMethod().Name
        End Try
        Exit Function

    End Function

    ''' <summary>
    ''' Runs the second stage: clears this terminal's WLS32_MAESHA_2 rows, fills them from
    ''' WLS32_MAESHA_1, then applies the deletions in order. Two deletions always run; the others
    ''' run only when their m_Joken flag is set. A cancel click after any of the seven steps returns
    ''' -255 with the cancel message.
    ''' </summary>
    Public Function FncMakeWkTbl_2(ByRef PO_ErrMsg As String) As Integer

        Dim P_Str_sql As StringBuilder = New StringBuilder
        FncMakeWkTbl_2 = -255
        Try

            PO_ErrMsg = ""

            ' 7 matches the seven CountUp(1) calls below.
            m_frmSyori.SetBarValue(7, 0, 0)

            P_Str_sql.Length = 0
            ' If this delete fails, the result stays -255 and PO_ErrMsg stays empty.
            P_Str_sql.AppendLine("DELETE FROM WLS32_MAESHA_2 WHERE TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "'")
            If gcnnMain.RunSql(P_Str_sql.ToString, 0) < C_OK Then
                Exit Try
            End If

            '1次ワークからのデータ抽出
            If FncMakeWk2_FromWk1(PO_ErrMsg) < 0 Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            P_Str_sql.Length = 0
            ' Always runs. It deletes an all-zero row when the master row found by SIRSK_CD names
            ' a SIHSK_CD other than the row's own code. A supplier whose master SIHSK_CD equals
            ' its own code is kept here even when all zero.
            P_Str_sql.AppendLine("DELETE WL2 FROM WLS32_MAESHA_2 AS WL2 ")
            P_Str_sql.AppendLine("INNER JOIN M42_SIRSK AS SK ON ")
            P_Str_sql.AppendLine("SK.SIRSK_CD=WL2.SIHSK_CD AND SK.KAISYA_CD= '" & gstrKaiCd & "' ")
            P_Str_sql.AppendLine("WHERE ")
            P_Str_sql.AppendLine("(SIR_SIIRE = 0 AND SIR_HENPIN = 0 AND SIR_NEBIKI = 0 AND ")
            P_Str_sql.AppendLine(" SIR_KEIHI = 0 AND SIR_ZEI = 0 AND SIR_GOKEI = 0 AND SHA_GENKIN = 0 AND ")
            P_Str_sql.AppendLine(" SHA_KOGITTE = 0 AND SHA_FURIKOMI = 0 AND SHA_TESUURYOU = 0 AND SHA_TEGATA = 0 AND ")
            P_Str_sql.AppendLine(" SHA_NEBIKI = 0 AND SHA_SOUSAI = 0 AND SHA_GOKEI = 0 ) AND ")
            P_Str_sql.AppendLine("(ZEN_ZAN = 0) AND ")
            P_Str_sql.AppendLine("(KON_ZAN = 0) AND ")

            P_Str_sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")

            P_Str_sql.AppendLine(" WL2.SIHSK_CD <> SK.SIHSK_CD AND ")

            P_Str_sql.AppendLine(" WL2.KAISYA_CD ='" & gstrKaiCd & "' ")

            If gcnnMain.RunSql(P_Str_sql.ToString, 0) < 0 Then
                PO_ErrMsg = "買掛2次ワークの更新に失敗しました。(子の同時に全て０除外ﾚｺｰﾄﾞ削除)"
                Exit Try
            End If

            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            ' Deletes rows with no period activity, whatever their balances. SHA_MAEFURI is not
            ' named in the test but is included in SHA_GOKEI.
            If m_Joken.Jogai_Hassei0 Then
                '発生０は除外
                P_Str_sql.Length = 0
                P_Str_sql.AppendLine("DELETE FROM WLS32_MAESHA_2 WHERE ")
                P_Str_sql.AppendLine("(SIR_SIIRE = 0 AND SIR_HENPIN = 0 AND SIR_NEBIKI = 0 AND ")
                P_Str_sql.AppendLine(" SIR_KEIHI = 0 AND SIR_ZEI = 0 AND SIR_GOKEI = 0 AND SHA_GENKIN = 0 AND ")
                P_Str_sql.AppendLine(" SHA_KOGITTE = 0 AND SHA_FURIKOMI = 0 AND SHA_TESUURYOU = 0 AND SHA_TEGATA = 0 AND ")
                P_Str_sql.AppendLine(" SHA_NEBIKI = 0 AND SHA_SOUSAI = 0 AND SHA_GOKEI = 0 ) AND ")

                P_Str_sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")

                P_Str_sql.AppendLine(" KAISYA_CD ='" & gstrKaiCd & "' ")
                If gcnnMain.RunSql(P_Str_sql.ToString, 0) < 0 Then
                    PO_ErrMsg = "前払2次ワークの更新に失敗しました。(発生0除外ﾚｺｰﾄﾞ削除)"
                    Exit Try
                End If
            End If

            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '開始残高０は除外
            If m_Joken.Jogai_StartZan0 Then
                ' Deletes rows whose ZEN_ZAN is 0, even when they have period activity.
                P_Str_sql.Length = 0
                P_Str_sql.AppendLine("DELETE FROM WLS32_MAESHA_2 WHERE ")
                P_Str_sql.AppendLine("(ZEN_ZAN = 0) AND ")

                P_Str_sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")

                P_Str_sql.AppendLine(" KAISYA_CD ='" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(P_Str_sql.ToString, 0) < 0 Then
                    PO_ErrMsg = "前払2次ワークの更新に失敗しました。(開始残高0除外ﾚｺｰﾄﾞ削除)"
                    Exit Try
                End If
            End If

            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            ' Deletes rows whose KON_ZAN, the balance after the period amounts, is 0.
            If m_Joken.Jogai_EndZan0 Then
                P_Str_sql.Length = 0
                P_Str_sql.AppendLine("DELETE FROM WLS32_MAESHA_2 ")
                P_Str_sql.AppendLine("WHERE ")
                P_Str_sql.AppendLine("(KON_ZAN = 0) AND ")

                P_Str_sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")

                P_Str_sql.AppendLine(" KAISYA_CD ='" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(P_Str_sql.ToString, 0) < 0 Then
                    PO_ErrMsg = "前払2次ワークの更新に失敗しました。(終了残高0除外ﾚｺｰﾄﾞ削除)"
                    Exit Try
                End If
            End If

            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            ' Deletes only rows that are zero in the period amounts and in both balances. Rows
            ' already removed by the Jogai_Hassei0 step are gone by this point.
            If m_Joken.Jogai_All0 Then
                P_Str_sql.Length = 0
                P_Str_sql.AppendLine("DELETE FROM WLS32_MAESHA_2 ")
                P_Str_sql.AppendLine("WHERE ")
                P_Str_sql.AppendLine("(SIR_SIIRE = 0 AND SIR_HENPIN = 0 AND SIR_NEBIKI = 0 AND ")
                P_Str_sql.AppendLine(" SIR_KEIHI = 0 AND SIR_ZEI = 0 AND SIR_GOKEI = 0 AND SHA_GENKIN = 0 AND ")
                P_Str_sql.AppendLine(" SHA_KOGITTE = 0 AND SHA_FURIKOMI = 0 AND SHA_TESUURYOU = 0 AND SHA_TEGATA = 0 AND ")
                P_Str_sql.AppendLine(" SHA_NEBIKI = 0 AND SHA_SOUSAI = 0 AND SHA_GOKEI = 0 ) AND ")

                P_Str_sql.AppendLine("(ZEN_ZAN = 0) AND ")
                P_Str_sql.AppendLine("(KON_ZAN = 0) AND ")

                P_Str_sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")

                P_Str_sql.AppendLine(" KAISYA_CD ='" & gstrKaiCd & "' ")

                If gcnnMain.RunSql(P_Str_sql.ToString, 0) < 0 Then
                    PO_ErrMsg = "前払2次ワークの更新に失敗しました。(同時に全て０除外ﾚｺｰﾄﾞ削除)"
                    Exit Try
                End If
            End If

            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            P_Str_sql.Length = 0

            P_Str_sql.AppendLine("DELETE FROM WLS32_MAESHA_2 ")
            P_Str_sql.AppendLine("WHERE ")
            P_Str_sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND KAISYA_CD = '" & gstrKaiCd & "' AND ")

            ' Always runs. The subquery finds all-zero rows whose supplier master has SIYO_KBN 0,
            ' and the outer delete removes this terminal's rows with those SIRSK_CD values.
            P_Str_sql.AppendLine(" SIRSK_CD IN ( ")
            P_Str_sql.AppendLine(" SELECT WK.SIRSK_CD FROM ")
            P_Str_sql.AppendLine(" WLS32_MAESHA_2 AS WK ")

            P_Str_sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
            P_Str_sql.AppendLine(" SK.SIYO_KBN = 0 AND ")
            P_Str_sql.AppendLine(" SK.SIRSK_CD = WK.SIRSK_CD AND SK.KAISYA_CD = WK.KAISYA_CD ")

            P_Str_sql.AppendLine("WHERE ")
            P_Str_sql.AppendLine(" WK.ZEN_ZAN = 0 AND WK.SIR_SIIRE = 0 AND ")
            P_Str_sql.AppendLine(" WK.SIR_HENPIN = 0 AND WK.SIR_NEBIKI = 0 AND ")
            P_Str_sql.AppendLine(" WK.SIR_KEIHI = 0 AND WK.SIR_ZEI = 0 AND WK.SIR_GOKEI = 0 AND ")
            P_Str_sql.AppendLine(" WK.SHA_GENKIN = 0 AND WK.SHA_KOGITTE = 0 AND WK.SHA_FURIKOMI = 0 AND ")
            P_Str_sql.AppendLine(" WK.SHA_TESUURYOU = 0 AND WK.SHA_TEGATA = 0 AND WK.SHA_NEBIKI = 0 AND ")
            P_Str_sql.AppendLine(" WK.SHA_SOUSAI = 0 AND WK.SHA_GOKEI = 0 AND WK.KON_ZAN = 0 AND ")

            P_Str_sql.AppendLine(" WK.TANID = '" & gstrTanmatu & "' AND ")

            P_Str_sql.AppendLine(" WK.KAISYA_CD ='" & gstrKaiCd & "' ")

            P_Str_sql.AppendLine(")")

            If gcnnMain.RunSql(P_Str_sql.ToString, 0) < 0 Then
                PO_ErrMsg = "前払2次ワークの更新に失敗しました。(使用区分OFFﾚｺｰﾄﾞ削除)"
                Exit Try
            End If

            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            FncMakeWkTbl_2 = C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & C_CrLf2 & st.GetMethod().ReflectedType.ToString _
                        & C_CrLf & st.GetMethod().Name
        End Try
        Exit Function

    End Function

    ''' <summary>
    ''' Sums this terminal's WLS32_MAESHA_1 rows per SIHSK_CD. It inserts one WLS32_MAESHA_2 row for
    ''' each code found in M42_SIRSK for the company, adding the supplier's names and the grouping
    ''' for the report type. ZENZAN and KONZAN are renamed ZEN_ZAN and KON_ZAN on the way.
    ''' </summary>
    Private Function FncMakeWk2_FromWk1(ByRef PO_ErrMsg As String) As Integer

        Dim P_Str_sql As StringBuilder = New StringBuilder
        FncMakeWk2_FromWk1 = -255
        Try

            PO_ErrMsg = ""

            P_Str_sql.Length = 0
            P_Str_sql.AppendLine("INSERT INTO WLS32_MAESHA_2")
            P_Str_sql.AppendLine(" (")
            P_Str_sql.AppendLine("TANID, ")
            P_Str_sql.AppendLine("KAISYA_CD, ")
            P_Str_sql.AppendLine("GROUP_CD, ")
            P_Str_sql.AppendLine("GROUP_RM, ")
            P_Str_sql.AppendLine("SYUK_FL, ")
            P_Str_sql.AppendLine("SIHSK_CD, ")
            P_Str_sql.AppendLine("SIRSK_CD, ")
            P_Str_sql.AppendLine("SIRSK_RM, ")
            P_Str_sql.AppendLine("SIRSK_KM, ")
            P_Str_sql.AppendLine("ZEN_ZAN, ")
            P_Str_sql.AppendLine("SIR_SIIRE, ")
            P_Str_sql.AppendLine("SIR_HENPIN, ")
            P_Str_sql.AppendLine("SIR_NEBIKI, ")
            P_Str_sql.AppendLine("SIR_KEIHI, ")
            P_Str_sql.AppendLine("SIR_ZEI, ")
            P_Str_sql.AppendLine("SIR_GOKEI, ")
            P_Str_sql.AppendLine("SHA_GENKIN, ")
            P_Str_sql.AppendLine("SHA_KOGITTE, ")
            P_Str_sql.AppendLine("SHA_FURIKOMI, ")
            P_Str_sql.AppendLine("SHA_TESUURYOU, ")
            P_Str_sql.AppendLine("SHA_TEGATA, ")
            P_Str_sql.AppendLine("SHA_NEBIKI, ")
            P_Str_sql.AppendLine("SHA_MAEFURI, ")
            P_Str_sql.AppendLine("SHA_SOUSAI, ")
            P_Str_sql.AppendLine("SHA_GOKEI, ")
            P_Str_sql.AppendLine("KON_ZAN, ")
            P_Str_sql.AppendLine(" TRK_YMD , ")
            P_Str_sql.AppendLine(" MNT_YMD , ")
            P_Str_sql.AppendLine("INPMAN")
            P_Str_sql.AppendLine(")")


            P_Str_sql.AppendLine(" SELECT ")
            P_Str_sql.AppendLine(" '" & gstrTanmatu & "', ")    'TANID
            P_Str_sql.AppendLine(" '" & gstrKaiCd & "', ")      'KAISYA_CD

            ' GROUP_CD and GROUP_RM come from SIRSK_BNR_CD1, EIG_TNT_CD or TIKU_CD with the
            ' matching name, and ' ' replaces a missing name.
            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Bnr1, TyohyoSyu.Bnr1Kana
                    P_Str_sql.AppendLine(" SK.SIRSK_BNR_CD1, ")
                    P_Str_sql.AppendLine(" IsNull(BNR1.SIRSK_BNR_NM, ' '), ")
                Case TyohyoSyu.Tanto, TyohyoSyu.TantoKana
                    P_Str_sql.AppendLine(" SK.EIG_TNT_CD, ")
                    P_Str_sql.AppendLine(" IsNull(TN.TAN_RM, ' '), ")
                Case TyohyoSyu.Tiku
                    P_Str_sql.AppendLine(" SK.TIKU_CD, ")
                    P_Str_sql.AppendLine(" IsNull(TIK.TIKU_NM, ' '), ")
                Case Else
                    ' Cd and Kana reports get the same blank code and name for every supplier, so
                    ' all suppliers fall into one group.
                    P_Str_sql.AppendLine(" '" & Space(4) & "', ")       'GROUP_CD
                    P_Str_sql.AppendLine(" '" & Space(10) & "', ")      'GROUP_RM
            End Select

            P_Str_sql.AppendLine(" 0, ")                        'SYUK_FL
            P_Str_sql.Append(" WK.SIHSK_CD, ")                   'SIHSK_CD
            P_Str_sql.AppendLine(" SK.SIRSK_CD, ")              'SIRSK_CD
            P_Str_sql.AppendLine(" SK.SIRSK_RM, ")              'SIRSK_RM
            P_Str_sql.AppendLine(" SK.SIRSK_KM, ")              'SIRSK_KM

            P_Str_sql.AppendLine(" WK.ZENZAN, ")                'ZEN_ZAN
            P_Str_sql.AppendLine(" WK.SIR_SIIRE, ")             'SIR_SIIRE
            P_Str_sql.AppendLine(" WK.SIR_HENPIN, ")            'SIR_HENPIN
            P_Str_sql.AppendLine(" WK.SIR_NEBIKI, ")            'SIR_NEBIKI
            P_Str_sql.AppendLine(" WK.SIR_KEIHI, ")             'SIR_KEIHI
            P_Str_sql.AppendLine(" WK.SIR_ZEI, ")               'SIR_ZEI
            P_Str_sql.AppendLine(" WK.SIR_GOKEI, ")             'SIR_GOKEI

            P_Str_sql.AppendLine(" WK.SHA_GENKIN, ")            'SHA_GENKIN
            P_Str_sql.AppendLine(" WK.SHA_KOGITTE, ")           'SHA_KOGITTE
            P_Str_sql.AppendLine(" WK.SHA_FURIKOMI, ")          'SHA_FURIKOMI
            P_Str_sql.AppendLine(" WK.SHA_TESUURYOU, ")         'SHA_TESUURYOU
            P_Str_sql.AppendLine(" WK.SHA_TEGATA, ")            'SHA_TEGATA
            P_Str_sql.AppendLine(" WK.SHA_NEBIKI, ")            'SHA_NEBIKI
            P_Str_sql.AppendLine(" WK.SHA_MAEFURI, ")           'SHA_MAEFURI
            P_Str_sql.AppendLine(" WK.SHA_SOUSAI, ")            'SHA_SOUSAI
            P_Str_sql.AppendLine(" WK.SHA_GOKEI, ")             'SHA_GOKEI

            P_Str_sql.AppendLine(" WK.KONZAN, ")                'KON_ZAN
            P_Str_sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ") 'TRK_YMD
            P_Str_sql.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ") 'MNT_YMD
            P_Str_sql.AppendLine(" '" & gstrInpMan & "' ")          'INPMAN

            P_Str_sql.AppendLine("FROM")

            P_Str_sql.AppendLine(" M42_SIRSK AS SK ")

            Select Case m_Joken.Tyohyo
                Case TyohyoSyu.Bnr1, TyohyoSyu.Bnr1Kana
                    ' The LEFT JOIN keeps suppliers with no matching row. This Select Case must
                    ' list the same report types as the one above, because the group columns there
                    ' refer to these aliases.
                    P_Str_sql.AppendLine(" LEFT JOIN M41_SIRSK_BNR AS BNR1 ON ")
                    P_Str_sql.AppendLine(" BNR1.SIRSK_BNR_KBN = '1' AND ")
                    P_Str_sql.AppendLine(" BNR1.SIRSK_BNR_CD = SK.SIRSK_BNR_CD1 AND BNR1.KAISYA_CD = SK.KAISYA_CD ")

                Case TyohyoSyu.Tanto, TyohyoSyu.TantoKana
                    P_Str_sql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
                    P_Str_sql.AppendLine(" TN.TAN_CD = SK.EIG_TNT_CD AND ")
                    P_Str_sql.AppendLine(" TN.KAISYA_CD = SK.KAISYA_CD ")
                Case TyohyoSyu.Tiku
                    P_Str_sql.AppendLine(" LEFT JOIN M27_TIKU AS TIK ON ")
                    P_Str_sql.AppendLine(" TIK.TIKU_CD = SK.TIKU_CD AND ")
                    P_Str_sql.AppendLine(" TIK.KAISYA_CD = SK.KAISYA_CD ")
            End Select

            ' The derived table sums every amount column per SIHSK_CD for this terminal and
            ' company, collapsing a supplier's ZAN row and slip rows into one.
            P_Str_sql.AppendLine(" INNER JOIN (")
            P_Str_sql.AppendLine(" SELECT ")
            P_Str_sql.AppendLine(" SIHSK_CD, ")
            P_Str_sql.AppendLine(" SUM(ZENZAN) AS ZENZAN, ")
            P_Str_sql.AppendLine(" SUM(SIR_SIIRE) AS SIR_SIIRE, ")
            P_Str_sql.AppendLine(" SUM(SIR_HENPIN) AS SIR_HENPIN, ")
            P_Str_sql.AppendLine(" SUM(SIR_NEBIKI) AS SIR_NEBIKI, ")
            P_Str_sql.AppendLine(" SUM(SIR_KEIHI) AS SIR_KEIHI, ")
            P_Str_sql.AppendLine(" SUM(SIR_ZEI) AS SIR_ZEI, ")
            P_Str_sql.AppendLine(" SUM(SIR_GOKEI) AS SIR_GOKEI, ")
            P_Str_sql.AppendLine(" SUM(SHA_GENKIN) AS SHA_GENKIN, ")
            P_Str_sql.AppendLine(" SUM(SHA_KOGITTE) AS SHA_KOGITTE, ")
            P_Str_sql.AppendLine(" SUM(SHA_FURIKOMI) AS SHA_FURIKOMI, ")
            P_Str_sql.AppendLine(" SUM(SHA_TESUURYOU) AS SHA_TESUURYOU, ")
            P_Str_sql.AppendLine(" SUM(SHA_TEGATA) AS SHA_TEGATA, ")
            P_Str_sql.AppendLine(" SUM(SHA_NEBIKI) AS SHA_NEBIKI, ")
            P_Str_sql.AppendLine(" SUM(SHA_MAEFURI) AS SHA_MAEFURI, ")
            P_Str_sql.AppendLine(" SUM(SHA_SOUSAI) AS SHA_SOUSAI, ")
            P_Str_sql.AppendLine(" SUM(SHA_GOKEI) AS SHA_GOKEI, ")
            P_Str_sql.AppendLine(" SUM(KONZAN) AS KONZAN ")
            P_Str_sql.AppendLine(" FROM WLS32_MAESHA_1 ")

            P_Str_sql.AppendLine(" WHERE  ")
            P_Str_sql.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")
            P_Str_sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            P_Str_sql.AppendLine(" GROUP BY SIHSK_CD ")

            P_Str_sql.AppendLine(" ) AS WK ON ")
            ' Matched by code only; the company is fixed by the WHERE on SK.KAISYA_CD.
            P_Str_sql.AppendLine(" WK.SIHSK_CD = SK.SIRSK_CD ")


            P_Str_sql.AppendLine("WHERE ")
            P_Str_sql.AppendLine(" SK.KAISYA_CD = '" & gstrKaiCd & "'")

            If gcnnMain.RunSql(P_Str_sql.ToString, 0) < C_OK Then
                PO_ErrMsg = "前払2次ワークの更新に失敗しました。"
                Exit Try
            End If

            FncMakeWk2_FromWk1 = C_OK

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & C_CrLf2 & st.GetMethod().ReflectedType.ToString _
                        & C_CrLf & st.GetMethod().Name
        End Try
        Exit Function

    End Function

#End Region

#Region "列挙体の定義"

    '帳票種別
    Public Enum TyohyoSyu
        ''' <summary>
        ''' Cd and Kana list suppliers without groups. Bnr1, Tanto and Tiku group them by
        ''' SIRSK_BNR_CD1, EIG_TNT_CD or TIKU_CD. The Kana variants order suppliers within a group
        ''' by SIRSK_KM instead of code.
        ''' </summary>
        Cd = 0
        Bnr1 = 1
        Tanto = 2
        Kana = 3
        Bnr1Kana = 4
        TantoKana = 5
        Tiku = 6
    End Enum

    Public Enum Taisyo
        Mae = 0
        Kai = 1
        All = 2
    End Enum

    '自社取引出力
    Public Enum JisyaSyuturyoku
        ''' <summary>
        ''' Selects the SIRSK_SYUBETU condition added by SubMakeJokenSql.
        ''' </summary>
        Ari = 0     '有
        Nasi = 1    '無
        Nomi = 2    '自社のみ
    End Enum

    '金額区分
    Public Enum KinKbn
        ''' <summary>
        ''' Values run 0 to 15 in this order and serve as the loop index in
        ''' FncMakeWk1_SirSiharaiData. The test i &lt;= Keihi there relies on Siire to Keihi being 0
        ''' to 3, so members must not be reordered.
        ''' </summary>
        Siire = 0               '仕入
        Henpin                  '返品
        Nebiki                  '値引
        Keihi                   '諸経費
        Sirzei                  '仕入消費税
        GenSirTotal             '現品仕入合計
        ShaGenkin               '現金
        ShaKogitte              '小切手
        ShaFurikomi             '振込
        ShaTesuuryou            '手数料
        ShaTegata               '手形
        ShaNebiki               '値引
        ShaMaeFuri              '前払振替
        ShaSousai               '相殺
        ZanKaikake              '残買掛金
        ZanSiharai              '残支払
    End Enum

#End Region

#Region "構造体の定義"
    ''' <summary>
    ''' Selection and layout settings, read through m_Joken under these field names. The supplier
    ''' fields feed SubMakeJokenSql, and KikanFr and KikanTo bound the slip dates. Tyohyo picks
    ''' grouping and sort order, the Jogai flags choose deletions in FncMakeWkTbl_2, and DenkuSyosai
    ''' chooses the GetData layout.
    ''' </summary>
    Public Structure Joken
        Dim Tyohyo As TyohyoSyu         '帳票種別
        Dim KikanFr As String           '抽出期間開始
        Dim KikanTo As String           '抽出期間終了

        Dim SihskCdFr As String         '仕入先コードFr
        Dim SihskCdTo As String         'To
        Dim SirTanCd As String        '仕入先担当者コード
        Dim SirTikuCd As String        '仕入先地区コード
        Dim SirskKbn1 As String        '仕入先区分1
        Dim SirskKbn2 As String        '仕入先区分2
        Dim SirskKbn3 As String        '仕入先区分3
        Dim SirskKbn4 As String        '仕入先区分4
        Dim SirskKbn5 As String        '仕入先区分5
        Dim SirJigyouCd As String       '仕入先事業所コード

        ''' <summary>
        ''' Decides whether the Sirzei and ZanKaikake passes read ZEI or IKKATUZEI.
        ''' </summary>
        Dim ZeiSyutuHou As FKDef.genmZeiSansyutu    '消費税算出方法
        Dim Jogai_Hassei0 As Boolean        '発生０金額を除外するかどうか
        Dim Jogai_StartZan0 As Boolean      '開始残０を除外するかどうか
        Dim Jogai_EndZan0 As Boolean        '末残０を除外するかどうか
        Dim Jogai_All0 As Boolean           '発生額、開始、末残全て０の時除外するかどうか
        Dim Jisya As JisyaSyuturyoku    '自社取引出力
        Dim DenkuSyosai As Boolean      '伝区詳細の指定
        Dim Taisyo As Taisyo            '仕入の対象

        ''' <summary>
        ''' Resets to defaults: code report with no supplier filters and merged slip columns. Rows
        ''' with no period activity and all-zero rows are excluded, zero-balance rows are kept, and
        ''' own-company suppliers are included.
        ''' </summary>
        Public Sub Initialize()
            Tyohyo = TyohyoSyu.Cd

            KikanFr = ""
            KikanTo = ""

            SihskCdFr = ""
            SihskCdTo = ""
            SirTanCd = ""
            SirTikuCd = ""
            SirskKbn1 = ""
            SirskKbn2 = ""
            SirskKbn3 = ""
            SirskKbn4 = ""
            SirskKbn5 = ""

            ' SirJigyouCd starts at gstrInpJigyou only when gunyKNSK_INIT_JIGYOU is LoginJigyou.
            ' Otherwise it starts empty, which adds no condition.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                SirJigyouCd = gstrInpJigyou
            Else
                SirJigyouCd = ""
            End If


            ' The tax mode starts from gunyZEI_SANSYUTU.
            ZeiSyutuHou = gunyZEI_SANSYUTU
            Jogai_Hassei0 = True
            Jogai_StartZan0 = False
            Jogai_EndZan0 = False
            Jogai_All0 = True
            Jisya = JisyaSyuturyoku.Ari
            DenkuSyosai = False

            ' Qualified with the module name because, inside the structure, Taisyo alone names the
            ' field rather than the enum.
            Taisyo = MDL_LS32_001.Taisyo.Mae

        End Sub

    End Structure
#End Region

End Module
