' Builds and runs the SQL for stocktaking: a product list for one warehouse up to a cut-off date,
' the last purchase unit price of a product, a warehouse average unit price, and the per-terminal
' WD15_TANA work table. Filter values come from MDL_Main.m_Joken and from the company and terminal
' globals, and text values are embedded as quoted literals through ToSqlText. The work table is
' used in order: FncMakeWk_All clears this terminal's rows and seeds products, FncUpdateWK adds
' counted rows, and GetTanaWK sums them per product. Integer-returning functions give 0 on success
' and otherwise -255 with a message in PO_ErrMsg.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Module StocktakingQueries
#Region "変数定義"

    ''' <summary>
    ''' CheckedNomal (0) is the value Joken.Initialize sets.
    ''' </summary>
    Public Enum CheckedLotFl
        CheckedNomal = 0
        CheckedLot
    End Enum

    ''' <summary>条件クラス</summary>
    Structure Joken
        Dim LotCheckFlag As CheckedLotFl      'ロット指定があるかチェック用フラグ
        Dim DenYmd As String 'リストで選択した締め日
        Dim SoukoCd As String '倉庫コード
        Dim HinCd_Fr As String  '品コード自
        Dim HinCd_To As String  '品コード至
        Dim HinBnrCd As String  '品分類コード

        ''' <summary>変数初期化処理</summary>
        ''' <example>Call Initialize()</example>
        Public Sub Initialize()
            LotCheckFlag = CheckedLotFl.CheckedNomal
            DenYmd = ""
            SoukoCd = ""
            HinCd_Fr = ""
            HinCd_To = ""
            HinBnrCd = ""
        End Sub
    End Structure
#End Region

#Region "クラス変数定義"
    '条件設定のSQL分つなぎ文字列分
    Public m_JokenSql As New StringBuilder '条件SQL入れる用
#End Region

#Region "Function"

    ''' <summary>SQL文字列リテラル用のエスケープ</summary>
    Private Function ToSqlText(ByVal PI_Value As String) As String
        ' Doubles every single quote so the value stays inside a '...' literal, e.g. AB'C becomes
        ' AB''C; it adds no surrounding quotes, so callers write those themselves.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary> SQL実行変数作成 </summary>
    ''' <remarks></remarks>
    Public Function MakeSqlRead() As String
        ' Returns the SQL text without running it: each in-use, stock-managed product of warehouse
        ' m_Joken.SoukoCd, with its M53 ST_KAZN_* values and the R31 SUR and ZEIOFF summed over
        ' rows dated after ST_KAZN_YMD up to m_Joken.DenYmd.
        Dim sbSql As New StringBuilder
        sbSql.Length = 0
        sbSql.AppendLine("SELECT ")
        sbSql.AppendLine(" SHM.HIN_CD, SHM.CNTER, ")
        sbSql.AppendLine(" SHM.ST_KAZN_YMD, SHM.ST_KAZN_SUR, ")
        sbSql.AppendLine(" SHM.ST_KAZN_KIN_NUKI, ")
        sbSql.AppendLine(" HN.HIN_NM, HN.HIN_NM2, HN.HIN_SYU_CD_NSK, ")
        sbSql.AppendLine(" HN.TANA_HOU, HN.GENKA_HOU, HN.TANI_JUR, HN.HIRI_SUR, ")
        sbSql.AppendLine(" HN.HGEN_TNK_NUKI, HN.HGEN_CASE_TNK_NUKI, ")
        sbSql.AppendLine(" HN.TANKA_FL, HN.KNG_HSU_FL, HN.TANI_NM, ")
        ' ISNULL turns the sum into 0 when the LEFT JOIN finds no movement rows, so a product with
        ' no movements still appears, with zero totals.
        sbSql.AppendLine(" ISNULL(SUM(SHR.SUR), 0) AS RUIKEI_SUR, ")
        sbSql.AppendLine(" ISNULL(SUM(SHR.ZEIOFF), 0) AS RUIKEI_ZEIOFF ")
        sbSql.AppendLine("FROM ")
        sbSql.AppendLine(" M53_SOUKO_HIN AS SHM ")
        sbSql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
        sbSql.AppendLine("  (SHM.KAISYA_CD = HN.KAISYA_CD AND ")
        sbSql.AppendLine("   SHM.HIN_CD = HN.HIN_CD) ")
        ' The date range sits in the ON clause rather than WHERE, so movement rows outside it drop
        ' out of the join while the product row itself is kept.
        sbSql.AppendLine(" LEFT JOIN R31_SOUKO_HIN AS SHR ON ")
        sbSql.AppendLine("  (SHM.KAISYA_CD = SHR.KAISYA_CD AND ")
        sbSql.AppendLine("   SHM.SOUKO_CD = SHR.SOUKO_CD AND ")
        sbSql.AppendLine("   SHM.HIN_CD = SHR.HIN_CD AND ")

        ' gunyZAIKO_KJN chooses the date column that bounds movements, INOUT_YMD for HaitYmd and
        ' DEN_YMD otherwise; the window excludes ST_KAZN_YMD itself and includes DenYmd.
        If gunyZAIKO_KJN = genmZaikoKjn.HaitYmd Then
            sbSql.AppendLine(" SHR.INOUT_YMD > SHM.ST_KAZN_YMD AND ")
            sbSql.AppendLine(" SHR.INOUT_YMD <= '" & ToSqlText(m_Joken.DenYmd) & "' ")
        Else
            sbSql.AppendLine(" SHR.DEN_YMD > SHM.ST_KAZN_YMD AND ")
            sbSql.AppendLine(" SHR.DEN_YMD <= '" & ToSqlText(m_Joken.DenYmd) & "' ")
        End If

        sbSql.AppendLine("  ) ")
        sbSql.AppendLine("WHERE ")
        sbSql.AppendLine(" SHM.SOUKO_CD = '" & ToSqlText(m_Joken.SoukoCd) & "' AND ")
        sbSql.AppendLine(" HN.SIYO_KBN = " & genmSiyoKbn.SiyoOn & " AND ")                  '使用区分

        sbSql.AppendLine(" HN.ZAIKO_YOUHI = " & genmZaikoYouhi.Need & " AND ")               '在庫要否区分

        ' Each optional filter ends in AND, and the company condition after them is always added,
        ' so the WHERE clause stays well formed whichever filters are empty.
        If m_Joken.HinBnrCd <> "" Then
            sbSql.AppendLine(" HN.HIN_BNR_CD1 = '" & ToSqlText(m_Joken.HinBnrCd) & "' AND ")
        End If
        If m_Joken.HinCd_Fr <> "" Then
            sbSql.AppendLine(" SHM.HIN_CD >= '" & ToSqlText(m_Joken.HinCd_Fr) & "' AND ")
        End If
        If m_Joken.HinCd_To <> "" Then
            sbSql.AppendLine(" SHM.HIN_CD <= '" & ToSqlText(m_Joken.HinCd_To) & "' AND ")
        End If
        sbSql.AppendLine(" SHM.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "' ")
        ' GROUP BY has to list every non-aggregated column of the SELECT next to the SUMs, so a
        ' column added to the SELECT must be added here too.
        sbSql.AppendLine("GROUP BY ")
        sbSql.AppendLine(" SHM.HIN_CD, SHM.CNTER, ")
        sbSql.AppendLine(" SHM.ST_KAZN_YMD, SHM.ST_KAZN_SUR, ")
        sbSql.AppendLine(" SHM.ST_KAZN_KIN_NUKI, ")
        sbSql.AppendLine(" HN.HIN_NM, HN.HIN_NM2, HN.HIN_SYU_CD_NSK, ")
        sbSql.AppendLine(" HN.TANA_HOU, HN.GENKA_HOU, HN.TANI_JUR, HN.HIRI_SUR, ")
        sbSql.AppendLine(" HN.HGEN_TNK_NUKI, HN.HGEN_CASE_TNK_NUKI, ")
        sbSql.AppendLine(" HN.TANKA_FL, HN.KNG_HSU_FL, HN.TANI_NM ")
        sbSql.AppendLine("ORDER BY ")
        sbSql.AppendLine(" SHM.HIN_CD ")

        Return sbSql.ToString

    End Function

    ''' <summary> 最終仕入単価取得（発注計算のGetLastSirTnk移植版）</summary>
    ''' <returns>0:正常　0以外:エラー</returns>
    ''' <remarks>仕入データ、伝区マスタから取得</remarks>
    Public Function GetLastSirTnk(ByVal PI_HinCd As String, ByVal PI_TaxProcFl As genmTaxProcFl _
                                  , ByVal PI_Zeirit As Integer, ByVal PI_TankaFl As genmTankaFl _
                                  , ByVal PI_GenkaKjnYmd As String, ByRef PO_LastSirTnk As Decimal _
                                  , ByRef PO_ErrMsg As String) As Integer
        ' Finds the newest matching purchase line: rows are sorted by DEN_YMD, DATA_NO, LINE_NO
        ' and MEI_SEQ, all descending, and TOP 1 keeps the first. intRtn becomes 0 only on success
        ' or when no data is found.
        Dim intRtn As Integer = -255
        Dim ComErr As Com01Def.Com01Err
        Dim sbSQL As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing

        Try
            PO_LastSirTnk = 0
            PO_ErrMsg = ""
            sbSQL.Length = 0

            sbSQL.AppendLine("SELECT TOP 1 ")
            sbSQL.AppendLine(" SB.TANKA_ZEIOFF ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D31_SIR_HD AS SH ")
            sbSQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            sbSQL.AppendLine("  (SH.KAISYA_CD = SB.KAISYA_CD AND ")
            sbSQL.AppendLine("   SH.DATA_NO = SB.DATA_NO) ")
            sbSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            sbSQL.AppendLine("  (SB.KAISYA_CD = DN.KAISYA_CD AND ")
            sbSQL.AppendLine("   SB.DENKU_CD = DN.DENKU_CD) ")
            ' This join selects no columns; it only drops purchase headers whose SIRSK_CD has no
            ' M42_SIRSK row.
            sbSQL.AppendLine(" INNER JOIN M42_SIRSK AS SR ON ")
            sbSQL.AppendLine("  (SH.KAISYA_CD = SR.KAISYA_CD AND ")
            sbSQL.AppendLine("   SH.SIRSK_CD = SR.SIRSK_CD) ")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(" SB.HIN_CD = '" & ToSqlText(Trim(PI_HinCd)) & "' AND ")
            '当該品コード、単価入力区分、単価更新区分のデータのみとする
            sbSQL.AppendLine(" SB.TANKA_FL = " & CInt(PI_TankaFl) & " AND ")
            ' Lines whose slip type in C06_DENKU is marked NoTnkUpd never supply the price.
            sbSQL.AppendLine(" DN.TANKA_UPD_FL <> " & genmTankaUpdFlKbn.NoTnkUpd & " AND ")      '単価更新区分
            ' A blank PI_GenkaKjnYmd leaves the date unbounded, so the latest purchase of any date
            ' is used; otherwise the value passes through Com06_99toDD and Com06_DayFmt before the
            ' comparison.
            If Trim(PI_GenkaKjnYmd) <> "" Then
                sbSQL.AppendLine(" SH.DEN_YMD <= '" & ToSqlText(Com06_DayFmt(Com06_99toDD(PI_GenkaKjnYmd))) & "' AND ")
            End If
            sbSQL.AppendLine(" SH.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "' ")
            sbSQL.AppendLine("ORDER BY ")
            sbSQL.AppendLine(" SH.DEN_YMD DESC, SH.DATA_NO DESC, SB.LINE_NO DESC, SB.MEI_SEQ DESC ")

            ds = New DataSet
            ComErr = gcnnMain.ExecuteAdapter(sbSQL.ToString, ds, "")
            If ComErr <> Com01Def.Com01Err.Suc Then
                ' Inv counts as no data: the method returns 0 with PO_LastSirTnk still 0, so a
                ' product never purchased gets price 0 instead of an error.
                If ComErr = Com01Def.Com01Err.Inv Then
                    'データなし（初回仕入時のデータ等）
                    intRtn = 0
                Else
                    PO_ErrMsg = "最終仕入単価の取得に失敗しました。" & vbCrLf & "（仕入データ、伝区マスタ、仕入先マスタの読み込みエラー）"
                End If
                Exit Try
            End If
            ' Reached only when ExecuteAdapter returned Suc, which this code takes to mean that
            ' row 0 exists.
            Dim decSirTnkNuki As Decimal = CType(ds.Tables(0).Rows(0)("TANKA_ZEIOFF"), Decimal)
            If PI_TaxProcFl = genmTaxProcFl.DenUti Then
                ' For DenUti the tax-exclusive price is raised by PI_Zeirit percent, e.g. 100 at
                ' rate 10 gives 100 * (1 + 10 / 100) = 110; no rounding is applied here.
                decSirTnkNuki = decSirTnkNuki * (1 + PI_Zeirit / 100)
            End If
            PO_LastSirTnk = decSirTnkNuki

            intRtn = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStackFrame.GetMethod.Name
            Exit Try
        Finally
            ' Errors while disposing are swallowed so they cannot replace the method's result or
            ' message.
            Try
                'データセット開放
                If ds IsNot Nothing Then
                    Call ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '終了時の例外は無視して処理を続行
            End Try
        End Try

        Return intRtn

    End Function

    ''' <summary> 倉庫品平均粗利単価の取得 </summary>
    ''' <param name="PI_TankaFl"></param>
    ''' <param name="PI_IriSur"></param>
    ''' <param name="PI_StKaznSur"></param>
    ''' <param name="PI_StKaznKinNuki"></param>
    ''' <param name="PI_RuikeiSur"></param>
    ''' <param name="PI_RuikeiZeioff"></param>
    ''' <param name="PO_SoukoAvgTnk"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalcSoukoAvgTnk(ByVal PI_TankaFl As genmTankaFl, ByVal PI_IriSur As Decimal _
                                         , ByVal PI_StKaznSur As Decimal, ByVal PI_StKaznKinNuki As Decimal _
                                         , ByVal PI_RuikeiSur As Decimal, ByVal PI_RuikeiZeioff As Decimal _
                                          , ByRef PO_SoukoAvgTnk As Decimal, ByRef PO_ErrMsg As String) As Integer
        ' Weighted average over the ST_KAZN balance and the summed movements: amounts added,
        ' divided by quantities added, then rounded, then scaled to a case price when the price
        ' unit is a case.
        Dim intRtn As Integer = -255

        Try
            PO_SoukoAvgTnk = 0              '倉庫品平均単価
            PO_ErrMsg = ""


            Dim decTanka As Decimal

            ' A zero total quantity gives price 0 instead of a division by zero.
            If (PI_StKaznSur + PI_RuikeiSur) = 0 Then
                decTanka = 0
            Else
                ' Example: 10 units worth 1000 plus 30 units worth 3600 give (1000 + 3600) / (10 +
                ' 30) = 115.
                decTanka = (PI_StKaznKinNuki + PI_RuikeiZeioff) / (PI_StKaznSur + PI_RuikeiSur)
            End If

            '得られた単価を丸める
            decTanka = COM07_RoundDecimal(decTanka, gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)

            ' Rounding is applied to the unit price before this step, so a case price is the
            ' rounded unit price times PI_IriSur, e.g. 115 * 12 = 1380, with no second rounding.
            If PI_TankaFl = genmTankaFl.parCase Then
                decTanka = decTanka * PI_IriSur
            End If

            PO_SoukoAvgTnk = decTanka

            intRtn = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStackFrame.GetMethod.Name
            Exit Try
        End Try

        Return intRtn

    End Function

    ''' <summary>WD15棚卸Wkデータ全件作成</summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncMakeWk_All(ByRef PO_ErrMsg As String) As Integer

        '***************************************************************************
        'Public Function FncMakeWk_All 関数
        '機能：WD15棚卸ワークデータ全件作成
        '***************************************************************************

        Dim sbSql As New System.Text.StringBuilder
        ' Rebuilds this terminal's work rows: deletes the rows of gstrTanmatu and the company,
        ' then inserts one DATA_FL 0 row for each product of m_Joken.SoukoCd that has a nonzero
        ' M53 ST_KAZN quantity or amount, or nonzero summed R31 movements in the date window.
        Dim intRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            'ワークデータ削除
            sbSql.Length = 0
            ' The insert runs only if this delete succeeds; limiting it to this terminal's TANID
            ' keeps other terminals' work rows. Any FncUpdateWK rows already written are removed
            ' too, so this must run first.
            sbSql.AppendLine("DELETE FROM WD15_TANA WHERE KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "' AND TANID = '" & ToSqlText(gstrTanmatu) & "' ")
            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Suc Then
                PO_ErrMsg = "棚卸ワークの削除に失敗しました"
                Exit Try
            End If
            'wk作成
            sbSql.Length = 0
            sbSql.AppendLine(" INSERT INTO WD15_TANA( ")
            sbSql.AppendLine("  TANID, ")
            sbSql.AppendLine("  DATA_FL, ")
            sbSql.AppendLine("  KAISYA_CD, ")
            sbSql.AppendLine("  SOUKO_CD, ")
            sbSql.AppendLine("  HIN_CD) ")
            ' DISTINCT merges a product found in both branches of the UNION ALL into one seed row;
            ' the inner SUR and ZEIOFF only feed the zero filters and are not inserted.
            sbSql.AppendLine("SELECT DISTINCT ")
            sbSql.AppendLine(" '" & ToSqlText(gstrTanmatu) & "' AS TANID, ")
            sbSql.AppendLine("  0 AS DATA_FL, ")
            sbSql.AppendLine(" '" & ToSqlText(gstrKaiCd) & "' AS KAISYA_CD, ")
            sbSql.AppendLine("A.SOUKO_CD,")
            sbSql.AppendLine("A.HIN_CD ")
            sbSql.AppendLine("FROM ")
            sbSql.AppendLine("(")
            sbSql.AppendLine("SELECT ")
            sbSql.AppendLine("M53.KAISYA_CD,")
            sbSql.AppendLine("M53.SOUKO_CD,")
            sbSql.AppendLine("M53.HIN_CD,")
            sbSql.AppendLine("M53.ST_KAZN_SUR AS SUR,")
            sbSql.AppendLine("M53.ST_KAZN_KIN_NUKI AS ZEIOFF")
            sbSql.AppendLine("FROM ")
            sbSql.AppendLine("M53_SOUKO_HIN AS M53")
            sbSql.AppendLine("WHERE")
            ' NOT(quantity = 0 AND amount = 0) keeps a row if either value is nonzero: quantity 0
            ' with amount 50 stays, while both 0 is dropped.
            sbSql.AppendLine("NOT(ST_KAZN_SUR = 0 AND ST_KAZN_KIN_NUKI = 0) AND ")
            sbSql.AppendLine("M53.SOUKO_CD ='" + ToSqlText(m_Joken.SoukoCd) + "' AND")
            sbSql.AppendLine("M53.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "'")
            sbSql.AppendLine("UNION ALL")
            sbSql.AppendLine("SELECT ")
            sbSql.AppendLine("S1.KAISYA_CD,")
            sbSql.AppendLine("S1.SOUKO_CD,")
            sbSql.AppendLine("S1.HIN_CD,")
            sbSql.AppendLine("S1.SUR,")
            sbSql.AppendLine("S1.ZEIOFF")
            sbSql.AppendLine("FROM (")
            sbSql.AppendLine("SELECT ")
            sbSql.AppendLine("R31.KAISYA_CD,")
            sbSql.AppendLine("R31.SOUKO_CD,")
            sbSql.AppendLine("R31.HIN_CD,")
            sbSql.AppendLine("SUM(R31.SUR) AS SUR,")
            sbSql.AppendLine("SUM(R31.ZEIOFF) AS ZEIOFF")
            sbSql.AppendLine("FROM R31_SOUKO_HIN AS R31")
            sbSql.AppendLine("INNER JOIN M53_SOUKO_HIN AS M53 ON")
            sbSql.AppendLine("M53.SOUKO_CD = R31.SOUKO_CD AND ")
            sbSql.AppendLine("M53.HIN_CD = R31.HIN_CD AND ")
            sbSql.AppendLine("M53.KAISYA_CD = R31.KAISYA_CD")
            sbSql.AppendLine("WHERE ")

            ' Uses the same gunyZAIKO_KJN choice and date window as MakeSqlRead, so both count
            ' movements over the same dates.
            If gunyZAIKO_KJN = genmZaikoKjn.HaitYmd Then
                sbSql.AppendLine(" R31.INOUT_YMD > M53.ST_KAZN_YMD AND")
                sbSql.AppendLine(" R31.INOUT_YMD <= '" & ToSqlText(m_Joken.DenYmd) & "' AND")
            Else
                sbSql.AppendLine(" R31.DEN_YMD > M53.ST_KAZN_YMD AND")
                sbSql.AppendLine(" R31.DEN_YMD <= '" & ToSqlText(m_Joken.DenYmd) & "' AND")
            End If

            sbSql.AppendLine("R31.SOUKO_CD ='" + ToSqlText(m_Joken.SoukoCd) + "' AND")
            sbSql.AppendLine("R31.KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "'")
            sbSql.AppendLine("GROUP BY ")
            sbSql.AppendLine("R31.KAISYA_CD,")
            sbSql.AppendLine("R31.SOUKO_CD,")
            sbSql.AppendLine("R31.HIN_CD")
            sbSql.AppendLine(") AS S1")
            sbSql.AppendLine("WHERE ")
            ' The filter runs after the SUM, so movements that net to zero in both quantity and
            ' amount, such as +5 and -5 at the same price, leave the product out of this branch.
            sbSql.AppendLine("NOT(S1.SUR = 0 AND S1.ZEIOFF = 0 )")
            sbSql.AppendLine(") AS A")

            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Suc Then
                PO_ErrMsg = "棚卸ワーク追加に失敗しました"
                Exit Try
            End If
            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                       objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                       objStackFrame.GetMethod.Name
            Exit Try
        End Try
        Return intRtn
    End Function
    ''' <summary>WD15棚卸Wkデータ更新</summary>
    ''' <param name="PI_CalcFl"></param>
    ''' <param name="PI_HinCd"></param>
    ''' <param name="PI_Sur"></param>
    ''' <param name="PI_Zeioff"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncUpdateWK(ByVal PI_CalcFl As String, ByVal PI_HinCd As String, ByVal PI_Sur As Decimal, ByVal PI_Zeioff As Decimal, ByRef PO_ErrMsg As String) As Integer

        '***************************************************************************
        'Public Function FncUpdateWK 関数
        '機能：WD15棚卸ワークデータ更新
        '***************************************************************************

        Dim sbSql As New System.Text.StringBuilder
        ' Inserts one DATA_FL 1 row on every call rather than updating, so repeated calls for one
        ' product add rows, which GetTanaWK later sums.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            'WK作成
            sbSql.Length = 0

            sbSql.AppendLine(" INSERT INTO WD15_TANA( ")
            sbSql.AppendLine("  TANID, ")
            sbSql.AppendLine("  DATA_FL, ")
            sbSql.AppendLine("  CALC_FL, ")
            sbSql.AppendLine("  KAISYA_CD, ")
            sbSql.AppendLine("  SOUKO_CD, ")
            sbSql.AppendLine("  HIN_CD, ")
            sbSql.AppendLine("  TANA_SUR, ")
            sbSql.AppendLine("  TANA_ZEIOFF ")
            sbSql.AppendLine("  ) VALUES ( ")
            sbSql.AppendLine("  '" & ToSqlText(gstrTanmatu) & "', ")
            sbSql.AppendLine("  1, ")
            ' PI_CalcFl is stored as a quoted text value.
            sbSql.AppendLine("  '" & ToSqlText(PI_CalcFl) & "', ")
            sbSql.AppendLine("  '" & ToSqlText(gstrKaiCd) & "', ")
            sbSql.AppendLine("  '" & ToSqlText(m_Joken.SoukoCd) & "', ")
            sbSql.AppendLine("  '" & ToSqlText(PI_HinCd) & "', ")
            ' The Decimal values are joined into the SQL as text, formatted by the current
            ' culture's number format.
            sbSql.AppendLine("  " & PI_Sur & ", ")
            sbSql.AppendLine("  " & PI_Zeioff & ") ")

            If gcnnMain.RunSql(sbSql.ToString, 0) <> Com01Def.Com01Err.Suc Then
                PO_ErrMsg = "棚卸ワークの更新に失敗しました"
                Exit Try
            End If
            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                       objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                       objStackFrame.GetMethod.Name
            Exit Try
        End Try
        Return intRtn
    End Function
    ''' <summary>WD15ワークデータの取得</summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTanaWK(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Collapses this terminal's WD15_TANA rows of the company into one row per product,
        ' ordered by HIN_CD, with TANA_SUR and TANA_ZEIOFF summed and the largest CALC_FL kept;
        ' e.g. counted rows of 3 and 2 for one product give SUR 5. Rows are not filtered by
        ' warehouse.
        Dim intRtn As Integer = -255
        Dim ComErr As Com01Def.Com01Err
        Dim sbSql As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            sbSql.Length = 0
            sbSql.AppendLine(" SELECT ")                                    '棚卸ワークデータを取得
            sbSql.AppendLine(" HIN_CD, ")
            sbSql.AppendLine(" MAX(CALC_FL) AS CALC_FL, ")
            sbSql.AppendLine(" SUM(TANA_SUR) AS SUR, ")
            sbSql.AppendLine(" SUM(TANA_ZEIOFF) AS ZEIOFF ")
            sbSql.AppendLine(" FROM WD15_TANA ")
            sbSql.AppendLine(" WHERE  ")
            sbSql.AppendLine(" TANID = '" & ToSqlText(gstrTanmatu) & "' AND  ")
            sbSql.AppendLine(" KAISYA_CD = '" & ToSqlText(gstrKaiCd) & "' ")
            sbSql.AppendLine(" GROUP BY  ")

            sbSql.AppendLine(" HIN_CD ")
            sbSql.AppendLine(" ORDER BY HIN_CD ")

            ds = New DataSet
            ComErr = gcnnMain.ExecuteAdapter(sbSql.ToString, ds, "")
            If ComErr <> Com01Def.Com01Err.Suc Then
                ' Inv returns 0 without assigning PO_ds, so the caller's DataSet reference stays
                ' as it was.
                If ComErr = Com01Def.Com01Err.Inv Then
                    'データなし
                    intRtn = 0
                Else
                    PO_ErrMsg = "ワークデータの読み込みに失敗しました"
                End If
                Exit Try
            End If
            PO_ds = ds
            intRtn = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf &
                        objStackFrame.GetMethod.Name
            Exit Try
        Finally
            Try
                'データセット開放
                If ds IsNot Nothing Then
                    Call ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '終了時の例外は無視して処理を続行
            End Try
        End Try
        Return intRtn
    End Function


#End Region

End Module
