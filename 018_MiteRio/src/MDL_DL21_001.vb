' Builds the extraction conditions for printing order sheets and quotation-request sheets, loads
' the matching slip headers and detail lines into a DataSet, and sets the issued flags on the
' printed slips. The module-level Joken value m_Joken drives the whole flow. Initialize sets its
' defaults and pulls stored print options through ReadUnyo_Kyoyu. SubMakeJokenSql turns m_Joken
' into the shared m_JokenSql fragment, and GetData_Denpyo wraps that fragment into the header
' query and keeps the result in m_dtDenpyo. GetData_Meisai and both UpdateFl functions work only
' on the rows of m_dtPrintOn through their HDATA_NO_CSV values, so that table must be filled
' before they run, and WriteUnyo_Kyoyu saves the print options under the same keys ReadUnyo_Kyoyu
' reads.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Imports VBReport8
Imports VBReport8.Shared

Module MDL_DL21_001

#Region "共通構造体（抽出条件）"
    ''' <summary>
    ''' 帳票種別
    ''' </summary>
    Public Enum enmTyohyo
        ''' <summary>
        ''' Chyumon selects the order-sheet path in SubMakeJokenSql (fully approved slips in the
        ''' Hattyu state, issued flag DENHA_FL). Irai selects the quotation-request path (Pooling
        ''' state, issued flag CHECK_FL).
        ''' </summary>
        Chyumon = 0
        Irai = 1
    End Enum

    ''' <summary>
    ''' 発行区分
    ''' </summary>
    Public Enum enmHakkoKbn
        ''' <summary>
        ''' All adds only the state condition. Yet and Already also require the issued flag to be
        ''' '0' or '1', on DENHA_FL or CHECK_FL depending on Tyohyo.
        ''' </summary>
        All = 0
        Yet = 1
        Already = 2
    End Enum

    ''' <summary>
    ''' 単価・金額印字
    ''' </summary>
    ''' <remarks>0:印字するが空白とする  1:零とする</remarks>
    Public Enum enmInjiDecimalZero

        ''' <summary>印字するが空白とする</summary>
        Nasi = 0

        ''' <summary>零とする</summary>
        Zero = 1

        ''' <summary>印字するが全部空白（発注書の時のみ使用）</summary>
        Space = 2
    End Enum

    'マーク区分
    Public Enum enmMark
        ''' <summary>
        ''' Only MarkOn and MarkOff add a B.CHECK_MK condition (1 or 0); All leaves the detail mark
        ''' unfiltered.
        ''' </summary>
        All = 0     'すべて
        MarkOn = 1  'マークON
        MarkOff = 2 'マークOFF
    End Enum

    ''' <summary>
    ''' Holds the screen's filter values and print options. SubMakeJokenSql skips string filters
    ''' left as "", and a non-empty HDataNo overrides every other filter.
    ''' </summary>
    Public Structure Joken
        ''' <summary>帳票種別</summary>
        Public Tyohyo As enmTyohyo
        ''' <summary>発行区分</summary>
        Public HakkoKbn As enmHakkoKbn
        ''' <summary>見積依頼書発行No固定</summary>
        Public HDataNo As String
        ''' <summary>変更日付FR</summary>
        Public ChgYmdFr As String
        ''' <summary>変更日付TO</summary>
        Public ChgYmdTo As String
        ''' <summary>注文書コメント</summary>
        Public Comment As String
        ''' <summary>注文書発行時単価、金額を印字しない</summary>
        Public Chumon_NotPrint_TnkKin As Boolean
        ''' <summary>見積依頼書発行時値引行を印字しない</summary>
        Public Irai_NotPrint_Nebiki As Boolean
        ''' <summary>発注書発行時委託収益通知量印字</summary>
        Public SyuyakuOn As Boolean
        ''' <summary>数量印字時小数点表示</summary>
        Public SurInjiDecZero As enmInjiDecimalZero
        ''' <summary>単価、金額印字時小数点表示</summary>
        Public TankaInjiDecZero As enmInjiDecimalZero
        ''' <summary>品名コード印字区分</summary>
        Public InjiHinCd As Boolean
        ''' <summary>品名漢字２印字区分</summary>
        Public InjiHinNm2 As Boolean
        ''' <summary>見積依頼書発行番号FR</summary>
        Public HtuNoFr As String
        ''' <summary>見積依頼書発行番号TO</summary>
        Public HtuNoTo As String
        ''' <summary>受注番号FR</summary>
        Public JyuNoFr As String
        ''' <summary>受注番号TO</summary>
        Public JyuNoTo As String
        ''' <summary>見積依頼書発行日付FR</summary>
        Public HtuYmdFr As String
        ''' <summary>見積依頼書発行日付TO</summary>
        Public HtuYmdTo As String
        ''' <summary>仕入先コード</summary>
        Public SirskCd As String
        ''' <summary>仕入先名　部分一致用(LIKE)</summary>
        Public SirskNm_Like As String
        ''' <summary>直送先名　部分一致用(LIKE)</summary>
        Public ChokusoNm_Like As String
        ''' <summary>事業所コード</summary>
        Public JigyouCd As String
        ''' <summary>部課コード</summary>
        Public BukaCd As String
        ''' <summary>担当者コード</summary>
        Public TanCd As String
        ''' <summary>納期日FR</summary>
        Public NoukiYmdFr As String
        ''' <summary>納期日TO</summary>
        Public NoukiYmdTo As String
        ''' <summary>摘要１部分一致用(LIKE)</summary>
        Public Tekiyou_Like As String
        ''' <summary>品名コード　完全一致</summary>
        Public HinCd As String
        ''' <summary>品名漢字1 部分一致用(LIKE)　品名漢字2</summary>
        Public HinNm_Like As String
        ''' <summary>件名 部分一致用(LIKE)</summary>
        Public Kenmei_Like As String
        ''' <summary>備考 部分一致用(LIKE)</summary>
        Public Bikou_Like As String
        ''' <summary>マーク区分</summary>
        Public Mark As enmMark
        ''' <summary>入力者</summary>
        Public Inpman As String
        ''' <summary>仕入先コード順で印刷:true</summary>
        Public SortSirskCd As Boolean
        ''' <summary>速電チェックボックス表示:true</summary>
        Public SokudenPreviewOn As Boolean
        ''' <summary>STAR SJ-Q200Ⅱ対応 納期印字方法(詳細:falseか固定:true)</summary>
        ''' <remarks>設定ファイルの保存</remarks>
        Public KoteiInjiNoukiYmd As Boolean
        ''' <summary>
        ''' Resets the fields to the startup state: order sheet, not yet issued, no filters.
        ''' ReadUnyo_Kyoyu is called between the print-option defaults and the filter resets. It
        ''' writes into m_Joken, not into this instance, so the stored options replace the defaults
        ''' only when Initialize is called on m_Joken itself. SortSirskCd, SokudenPreviewOn and
        ''' KoteiInjiNoukiYmd are not read from storage here.
        ''' </summary>
        Public Sub Initialize()
            Tyohyo = enmTyohyo.Chyumon
            HakkoKbn = enmHakkoKbn.Yet
            HDataNo = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            '↑未印刷で起動

            Comment = ""
            Chumon_NotPrint_TnkKin = False
            ' Defaults to True, so for quotation requests GetData_Meisai drops the DENKU_CD
            ' 012/022/032 lines unless the stored setting is something other than "1".
            Irai_NotPrint_Nebiki = True
            SyuyakuOn = False

            ' Space is also what remains when the stored value is missing or not numeric, because
            ' ReadUnyo_Kyoyu catches the failed CInt and leaves the field untouched.
            SurInjiDecZero = enmInjiDecimalZero.Space
            TankaInjiDecZero = enmInjiDecimalZero.Space

            InjiHinCd = True
            InjiHinNm2 = True

            '運用共有情報の読込み
            ReadUnyo_Kyoyu()

            ' The filter fields are cleared after the stored options are read, since
            ' ReadUnyo_Kyoyu touches only print options.
            HtuNoFr = ""
            HtuNoTo = ""
            JyuNoFr = ""
            JyuNoTo = ""
            HtuYmdFr = ""
            HtuYmdTo = ""
            SirskCd = ""
            SirskNm_Like = ""
            ChokusoNm_Like = ""
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            NoukiYmdFr = ""
            NoukiYmdTo = ""
            Tekiyou_Like = ""
            HinCd = ""
            HinNm_Like = ""
            Kenmei_Like = ""
            Bikou_Like = ""
            Mark = enmMark.All
            Inpman = ""
            SortSirskCd = False
            SokudenPreviewOn = True
            KoteiInjiNoukiYmd = False
        End Sub
    End Structure
#End Region

#Region "見積依頼書用データ取得＋発行対象データDataTableのセット"
    ''' <summary>
    ''' SubMakeJokenSql clears and refills this buffer, and GetData_Denpyo inserts it right after
    ''' WHERE. Every clause it holds ends in AND, so the fragment is valid only when followed by
    ''' another condition.
    ''' </summary>
    Public m_JokenSql As New System.Text.StringBuilder      '抽出条件文字列

    ''' <summary>
    ''' HD用のデータ抽出(共通関数)
    ''' </summary>
    ''' <param name="PO_ds">データセットオブジェクト(OUT)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ(OUT)</param>
    ''' <returns>0:正常 0以外:エラー</returns>
    ''' <remarks></remarks>
    Public Function GetData_Denpyo(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim l_sbSQL As New System.Text.StringBuilder() 'SQL文格納用
        ' -255 stays the result on every failure path, whether Exit Try or an exception; only
        ' reaching the end of the Try sets 0.
        GetData_Denpyo = -255

        Try

            PO_ErrMsg = ""

            'ヘッダー用SQL
            l_sbSQL.Length = 0
            ' The outer SELECT A.* wraps the DISTINCT query as a derived table, so ORDER BY sorts
            ' its result by A's columns.
            l_sbSQL.AppendLine("SELECT A.* FROM ")

            l_sbSQL.AppendLine("(")
            ' The INNER JOIN to B yields one row per detail line, so a slip with three lines would
            ' appear three times. DISTINCT folds them back to one row per header while still
            ' letting detail filters such as HinCd or Mark decide which headers qualify.
            l_sbSQL.AppendLine("SELECT DISTINCT ")
            l_sbSQL.AppendLine(" H.DEN_YMD, ")
            l_sbSQL.AppendLine(" H.HDATA_NO, ")
            l_sbSQL.AppendLine(" H.HTU_NO, ")
            l_sbSQL.AppendLine(" H.JYU_NO, ")
            l_sbSQL.AppendLine(" H.HTU_STATE, ")
            l_sbSQL.AppendLine(" H.SIRSK_CD, ")
            l_sbSQL.AppendLine(" H.SIRSK_NM1, ")
            l_sbSQL.AppendLine(" H.GOTANTOU, ")
            l_sbSQL.AppendLine(" H.CHOKUSO_CD, ")
            l_sbSQL.AppendLine(" H.CHOKUSO_NM1, ")
            l_sbSQL.AppendLine(" H.CHOKUSO_NM2, ")
            l_sbSQL.AppendLine(" H.ADR1, ")
            l_sbSQL.AppendLine(" H.ADR2, ")
            l_sbSQL.AppendLine(" H.TELNO, ")
            l_sbSQL.AppendLine(" H.NOUKI_YMD, ")
            l_sbSQL.AppendLine(" IsNull(TN.TAN_RM, '') AS TAN_RM, ")
            l_sbSQL.AppendLine(" IsNull(INP.TAN_RM, '') AS INPMAN_RM, ")
            ' Later code places HDATA_NO_CSV unquoted inside IN (...) lists: GetData_Meisai and
            ' both UpdateFl functions do this.
            l_sbSQL.AppendLine(" CAST(H.HDATA_NO AS varchar(2000)) AS HDATA_NO_CSV ")

            l_sbSQL.AppendLine("FROM ")
            l_sbSQL.AppendLine(" D21_HTU_HD AS H ")
            ' Every joined table is restricted to the company code gstrKaiCd, as is the header in
            ' the last WHERE clause.
            l_sbSQL.AppendLine(" INNER JOIN D22_HTU_BD AS B ON B.HDATA_NO = H.HDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The INNER JOIN to the supplier master drops slips whose supplier has no row there.
            ' It also supplies the SK.GAIKOKU_FL column that the fragment filters on.
            l_sbSQL.AppendLine(" INNER JOIN M42_SIRSK AS SK ON SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The LEFT JOINs keep slips without a matching person, and IsNull turns the missing
            ' names into ''.
            l_sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            l_sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS INP ON INP.TAN_CD = H.INPMAN AND INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            '抽出条件の設定
            SubMakeJokenSql(PO_ErrMsg)

            l_sbSQL.AppendLine("WHERE ")
            l_sbSQL.Append(m_JokenSql)

            ' The company clause comes last so the AND ending each fragment clause has a
            ' right-hand side.
            l_sbSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")


            l_sbSQL.AppendLine(") AS A ")

            l_sbSQL.AppendLine(" ORDER BY ")
            ' Sorts the newest slip date first, then the highest HTU_NO within a date.
            l_sbSQL.AppendLine(" A.DEN_YMD DESC, A.HTU_NO DESC ")


            Try
                ' Remove throws when no "Denpyo" table exists yet, as on the first call. The
                ' exception is ignored, so the old table is dropped before the fill whenever there
                ' is one.
                PO_ds.Tables.Remove("Denpyo")
            Catch ex As Exception
                '例外を無視するだけ
            End Try
            ' A negative result from ExecuteAdapter counts as failure; Exit Try skips the
            ' assignments below and leaves -255.
            If gcnnMain.ExecuteAdapter(l_sbSQL.ToString(), PO_ds, "Denpyo") < 0 Then
                PO_ErrMsg = "伝票データの読み込みに失敗しました"
                Exit Try
            End If

            ' m_dtDenpyo refers to the same DataTable held in PO_ds, so changes through either are
            ' seen by both.
            m_dtDenpyo = PO_ds.Tables("Denpyo")

            GetData_Denpyo = 0
        Catch ex As Exception
            Dim trace As New System.Diagnostics.StackTrace() '呼出し元メソッド調査用
            ' A StackTrace created here has the current method as frame 0, so the message ends
            ' with this module's type name and this method's name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & trace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & trace.GetFrame(0).GetMethod.Name
        End Try

        Return GetData_Denpyo

    End Function

    ''' <summary>
    ''' 抽出条件SQL文の作成
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ(OUT)</param>
    ''' <returns>0:正常 0以外:エラー</returns>
    ''' <remarks></remarks>
    Public Function SubMakeJokenSql(ByRef PO_ErrMsg As String) As Integer
        ' Cleared first so that repeated searches do not pile up clauses from earlier calls.
        m_JokenSql.Length = 0

        Dim l_sbSQL As New System.Text.StringBuilder    'SQL文格納用
        Dim l_ds As New DataSet               'データセットオブジェクト(読込み時)

        ' 0 is set only at the end of the filter branch; when HDataNo is given, the function
        ' returns -255 with its fragment built.
        SubMakeJokenSql = -255

        With m_Joken
            '必ず必要な条件式
            m_JokenSql.AppendLine(" SK.GAIKOKU_FL = " & CStr(genmGaikokuFl.Kokunai) & " AND ") '仕入先：外国以外
            m_JokenSql.AppendLine(" B.DENKU_CD <> 091 AND ")

            ' With a fixed HDataNo only that slip is selected, accepted either as an approved
            ' Hattyu slip or as a Pooling slip. None of the other filters apply, including Tyohyo
            ' and HakkoKbn.
            If .HDataNo <> "" Then
                '見積依頼書発行No指定起動
                m_JokenSql.AppendLine(" H.HDATA_NO = '" & .HDataNo.Replace("'", "''") & "' AND ")
                m_JokenSql.AppendLine(" (")
                m_JokenSql.AppendLine(" ( H.HTU_STATE = " & CStr(genmHtuState.Hattyu) & " AND ")
                m_JokenSql.AppendLine("   H.APPROVAL_FL= " & CStr(genmApprovalFl.EndApprove) & ") OR  ")
                m_JokenSql.AppendLine(" ( H.HTU_STATE = " & CStr(genmHtuState.Pooling) & ") ")
                m_JokenSql.AppendLine(" ) AND ")
            Else
                ' Order sheets need APPROVAL_FL at EndApprove, while quotation requests accept
                ' EndApprove or Save.
                If .Tyohyo = enmTyohyo.Chyumon Then
                    '帳票選択：発注書
                    m_JokenSql.AppendLine(" H.APPROVAL_FL= " & CStr(genmApprovalFl.EndApprove) & " AND ")
                Else
                    '帳票選択：見積依頼書
                    m_JokenSql.AppendLine(" H.APPROVAL_FL　In (" & CStr(genmApprovalFl.EndApprove) & "," & CStr(genmApprovalFl.Save) & ") AND ")
                End If

                '発行区分
                Select Case .HakkoKbn
                    ' Example: Tyohyo = Irai with HakkoKbn = Yet adds HTU_STATE = Pooling AND
                    ' CHECK_FL = '0'. Once UpdateFl_CHECK_FL sets CHECK_FL to 1, the same slip
                    ' shows only under Already or All.
                    Case enmHakkoKbn.Yet
                        If .Tyohyo = enmTyohyo.Chyumon Then
                            '未 & 発注書の時
                            m_JokenSql.AppendLine(" H.HTU_STATE = " & CStr(genmHtuState.Hattyu) & " AND ")
                            m_JokenSql.AppendLine(" H.DENHA_FL = '0' AND ")
                        Else
                            '未 & 見積依頼書の時
                            m_JokenSql.AppendLine(" H.HTU_STATE = " & CStr(genmHtuState.Pooling) & " AND ")
                            m_JokenSql.AppendLine(" H.CHECK_FL = '0' AND ")
                        End If

                    Case enmHakkoKbn.Already
                        If .Tyohyo = enmTyohyo.Chyumon Then
                            '発行済 & 発注書の時
                            m_JokenSql.AppendLine(" H.HTU_STATE = " & CStr(genmHtuState.Hattyu) & " AND ")
                            m_JokenSql.AppendLine(" H.DENHA_FL = '1' AND ")
                        Else
                            '発行済 & 見積依頼書の時
                            m_JokenSql.AppendLine(" H.HTU_STATE = " & CStr(genmHtuState.Pooling) & " AND ")
                            m_JokenSql.AppendLine(" H.CHECK_FL = '1' AND ")
                        End If

                    ' All adds only the state matching Tyohyo, so issued and unissued slips are
                    ' both listed.
                    Case Else '全て
                        If .Tyohyo = enmTyohyo.Chyumon Then
                            '全て & 発注書の時
                            m_JokenSql.AppendLine(" H.HTU_STATE = " & CStr(genmHtuState.Hattyu) & " AND ")
                        Else
                            '全て & 見積依頼書の時
                            m_JokenSql.AppendLine(" H.HTU_STATE = " & CStr(genmHtuState.Pooling) & " AND ")
                        End If

                End Select

                '変更日付FR
                If .ChgYmdFr <> "" Then
                    ' The start date gets 00:00:00 and the end date 23:59:59, so a CHG_YMD at any
                    ' time on either boundary day is included. For example, equal From and To
                    ' dates cover that whole day.
                    m_JokenSql.AppendLine(" H.CHG_YMD >= '" & Com06_DayFmt(.ChgYmdFr) & " 00:00:00' AND ")
                End If
                '変更日付TO
                If .ChgYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.CHG_YMD <= '" & Com06_DayFmt(.ChgYmdTo) & " 23:59:59' AND ")
                End If

                '見積依頼書発行No FROM-TO
                If .HtuNoFr.Trim <> "" Then
                    ' The bounds are compared as strings, so ranges follow text order. Trim makes
                    ' an all-space entry count as empty.
                    m_JokenSql.AppendLine(" H.HTU_NO >= '" & Com06_ForSql(.HtuNoFr, False) & "' AND ")
                End If
                If .HtuNoTo.Trim <> "" Then
                    m_JokenSql.AppendLine(" H.HTU_NO <= '" & Com06_ForSql(.HtuNoTo, False) & "' AND ")
                End If

                '受注番号
                If .JyuNoFr.Trim <> "" Then
                    m_JokenSql.AppendLine(" H.JYU_NO >= '" & Com06_ForSql(.JyuNoFr, False) & "' AND ")
                End If
                If .JyuNoTo.Trim <> "" Then
                    m_JokenSql.AppendLine(" H.JYU_NO <= '" & Com06_ForSql(.JyuNoTo, False) & "' AND ")
                End If

                '見積依頼書発行日付 FROM-TO
                If .HtuYmdFr <> "" Then
                    ' The slip date bounds are inserted with only quotes doubled, without
                    ' Com06_DayFmt or a time part, unlike the change-date bounds above.
                    m_JokenSql.AppendLine(" H.DEN_YMD >= '" & .HtuYmdFr.Replace("'", "''") & "' AND ")
                End If
                If .HtuYmdTo <> "" Then
                    m_JokenSql.AppendLine(" H.DEN_YMD <= '" & .HtuYmdTo.Replace("'", "''") & "' AND ")
                End If
                '仕入先コード
                If .SirskCd <> "" Then
                    m_JokenSql.AppendLine(" H.SIRSK_CD = '" & .SirskCd.Replace("'", "''") & "' AND ")
                End If

                '仕入先名　部分一致用(LIKE)
                If .SirskNm_Like <> "" Then
                    ' The column and the pattern both go through LOWER, and % on each side makes
                    ' this a substring match; a match in either name column is enough.
                    m_JokenSql.AppendLine(" (LOWER(H.SIRSK_NM1) LIKE LOWER('%" & Com06_ForSql(.SirskNm_Like, False) & "%') OR " & _
                                                " LOWER(H.SIRSK_NM2) LIKE LOWER('%" & Com06_ForSql(.SirskNm_Like, False) & "%')) AND ")
                End If

                '直送先名　部分一致用(LIKE)
                If .ChokusoNm_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.CHOKUSO_NM1) LIKE LOWER('%" & Com06_ForSql(.ChokusoNm_Like, False) & "%') OR " & _
                                                " LOWER(H.CHOKUSO_NM2) LIKE LOWER('%" & Com06_ForSql(.ChokusoNm_Like, False) & "%')) AND ")
                End If

                'ﾍｯﾀﾞｰの事業所 一致
                If .JigyouCd <> "" Then
                    m_JokenSql.AppendLine(" H.JIGYOU_CD = '" & .JigyouCd.Replace("'", "''") & "' AND ")
                End If

                'ﾍｯﾀﾞｰの部課 一致
                If .BukaCd <> "" Then
                    m_JokenSql.AppendLine(" H.BUKA_CD = '" & .BukaCd.Replace("'", "''") & "' AND ")
                End If

                '担当者コード
                If .TanCd <> "" Then
                    m_JokenSql.AppendLine(" H.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
                End If

                'ﾍｯﾀﾞｰの納期日FR-TO
                If .NoukiYmdFr.Trim <> "" Then
                    ' Unlike the slip dates, these bounds are skipped when they hold only spaces,
                    ' because of Trim.
                    m_JokenSql.AppendLine(" H.NOUKI_YMD >= '" & .NoukiYmdFr.Replace("'", "''") & "' AND ")
                End If
                If .NoukiYmdTo.Trim <> "" Then
                    m_JokenSql.AppendLine(" H.NOUKI_YMD <= '" & .NoukiYmdTo.Replace("'", "''") & "' AND ")
                End If
                'ﾍｯﾀﾞｰ摘要(部分一致LIKE)
                If .Tekiyou_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.TEKI_NM1) LIKE LOWER('%" & Com06_ForSql(.Tekiyou_Like, False) & "%') OR " & _
                                                " LOWER(H.TEKI_NM2) LIKE LOWER('%" & Com06_ForSql(.Tekiyou_Like, False) & "%')) AND ")
                End If

                '明細行の品コード一致
                If .HinCd <> "" Then
                    ' Detail-line conditions act through the B join, so a header qualifies when at
                    ' least one of its lines matches; DISTINCT in GetData_Denpyo keeps one row for
                    ' it.
                    m_JokenSql.AppendLine(" B.HIN_CD = '" & .HinCd.Replace("'", "''") & "' AND ")
                End If

                '明細行の品名（部分一致）
                If .HinNm_Like <> "" Then
                    ' The item-name filter also matches the KIKAKU column, not the second item
                    ' name.
                    m_JokenSql.AppendLine(" (LOWER(B.HIN_NM1) LIKE LOWER('%" & Com06_ForSql(.HinNm_Like, False) & "%') OR " & _
                                                " LOWER(B.KIKAKU) LIKE LOWER('%" & Com06_ForSql(.HinNm_Like, False) & "%')) AND ")
                End If

                '件名（部分一致）
                If .Kenmei_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(H.KENMEI) LIKE LOWER('%" & Com06_ForSql(.Kenmei_Like, False) & "%')) AND ")
                End If

                '明細行の備考（部分一致）
                If .Bikou_Like <> "" Then
                    m_JokenSql.AppendLine(" (LOWER(B.BIKOU) LIKE LOWER('%" & Com06_ForSql(.Bikou_Like, False) & "%')) AND ")
                End If

                '明細行のマーク
                If .Mark = enmMark.MarkOn Then
                    ' Filters detail lines by mark; a header with both marked and unmarked lines
                    ' passes either choice.
                    m_JokenSql.AppendLine(" B.CHECK_MK = 1 AND ")
                ElseIf .Mark = enmMark.MarkOff Then
                    m_JokenSql.AppendLine(" B.CHECK_MK = 0 AND ")
                End If

                '入力者
                If .Inpman <> "" Then
                    m_JokenSql.AppendLine(" H.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
                End If

                SubMakeJokenSql = 0

            End If

        End With

    End Function

    ''' <summary>
    ''' 明細用のデータ抽出(共通関数)
    ''' </summary>
    ''' <param name="PO_ds">データセットオブジェクト(OUT)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ(OUT)</param>
    ''' <returns>0:正常 0以外:エラー</returns>
    ''' <remarks></remarks>
    Public Function GetData_Meisai(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim l_sbSQL As New System.Text.StringBuilder() 'SQL文格納用

        GetData_Meisai = -255

        Try

            PO_ErrMsg = ""

            '明細用SQL
            l_sbSQL.Length = 0
            ' Unlike the header query, this one ignores m_JokenSql. Slips are chosen only by the
            ' HDATA_NO_CSV values in m_dtPrintOn, and each result row is one detail line.
            l_sbSQL.AppendLine("SELECT ")
            l_sbSQL.AppendLine(" H.DEN_YMD, ")
            l_sbSQL.AppendLine(" H.HDATA_NO, ")
            l_sbSQL.AppendLine(" H.HTU_NO, ")
            l_sbSQL.AppendLine(" H.JYU_NO, ")
            l_sbSQL.AppendLine(" H.SIRSK_NM1, ") ' --仕入先略
            l_sbSQL.AppendLine(" H.SIRSK_NM2, ") '--仕入先正式
            l_sbSQL.AppendLine(" H.CHOKUSO_CD, ")
            l_sbSQL.AppendLine(" H.CHOKUSO_NM1, ")
            l_sbSQL.AppendLine(" H.CHOKUSO_NM2, ")
            l_sbSQL.AppendLine(" H.POST_NO AS CHOKUSO_POST_NO, ")
            l_sbSQL.AppendLine(" H.ADR1 AS CHOKUSO_ADR1, ")
            l_sbSQL.AppendLine(" H.ADR2 AS CHOKUSO_ADR2, ")
            l_sbSQL.AppendLine(" H.TELNO AS CHOKUSO_TEL, ")
            l_sbSQL.AppendLine(" H.FAXNO AS CHOKUSO_FAX, ")
            l_sbSQL.AppendLine(" H.NOUKI_YMD, ")
            l_sbSQL.AppendLine(" H.KENMEI, ")
            l_sbSQL.AppendLine(" H.GOTANTOU, ")

            l_sbSQL.AppendLine(" H.TEKI_NM1, ")
            l_sbSQL.AppendLine(" H.TEKI_NM2, ")

            l_sbSQL.AppendLine(" H.TAX_PROC_FL, ")

            l_sbSQL.AppendLine(" B.DENKU_CD, ")
            l_sbSQL.AppendLine(" B.LINE_NO, ")
            l_sbSQL.AppendLine(" B.SUR, ")
            l_sbSQL.AppendLine(" B.TANI_NM, ")
            l_sbSQL.AppendLine(" B.HIN_CD, ")
            l_sbSQL.AppendLine(" B.HIN_NM1, ")
            l_sbSQL.AppendLine(" B.KIKAKU, ")
            l_sbSQL.AppendLine(" B.TANKA, ")
            l_sbSQL.AppendLine(" B.KIN, ")

            l_sbSQL.AppendLine(" B.IKKATUZEI, ")

            l_sbSQL.AppendLine(" B.BIKOU, ")
            ' Aliased so the line's delivery date does not clash with H.NOUKI_YMD in the result.
            l_sbSQL.AppendLine(" B.NOUKI_YMD AS MEI_NOUKI_YMD, ")
            l_sbSQL.AppendLine(" SK.KEISYO_NM, ") '敬称
            l_sbSQL.AppendLine(" IsNull(TN.TAN_NM, '') AS TAN_NM, ")
            l_sbSQL.AppendLine(" IsNull(INS.OUTHIN_CD, '') AS OUTHIN_CD, ")
            l_sbSQL.AppendLine(" IsNull(INS.HIN_NM, '') AS OUTHIN_NM1, ")
            l_sbSQL.AppendLine(" IsNull(INS.HIN_NM2, '') AS OUTHIN_NM2, ")
            l_sbSQL.AppendLine(" IsNull(KM.KAISYA_NM, '') AS KAISYA_NM, ")

            l_sbSQL.AppendLine(" IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, ")
            l_sbSQL.AppendLine(" IsNull(JG.PRINT_MOJI1, '') AS PRINT_MOJI1, ")
            l_sbSQL.AppendLine(" IsNull(JG.PRINT_MOJI2, '') AS PRINT_MOJI2, ")
            l_sbSQL.AppendLine(" IsNull(JG.PRINT_MOJI3, '') AS PRINT_MOJI3, ")
            l_sbSQL.AppendLine(" IsNull(JG.PRINT_MOJI4, '') AS PRINT_MOJI4, ")
            l_sbSQL.AppendLine(" IsNull(JG.PRINT_MOJI5, '') AS PRINT_MOJI5 ")

            l_sbSQL.AppendLine("FROM ")
            l_sbSQL.AppendLine(" D21_HTU_HD AS H ")
            l_sbSQL.AppendLine(" INNER JOIN D22_HTU_BD AS B ON B.HDATA_NO = H.HDATA_NO AND B.KAISYA_CD = '" & gstrKaiCd & "' ")
            l_sbSQL.AppendLine(" INNER JOIN M42_SIRSK AS SK ON SK.SIRSK_CD = H.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            l_sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            l_sbSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Per-supplier print codes and names for the item; when no row exists, the OUTHIN_
            ' columns come back as ''.
            l_sbSQL.AppendLine(" LEFT JOIN M10_SIRSK_HIN_INSATU AS INS ON INS.SIRSK_CD = H.SIRSK_CD AND INS.HIN_CD = B.HIN_CD AND INS.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Joined on company code alone, so the company name is repeated on every line, or ''
            ' when no row exists.
            l_sbSQL.AppendLine(" LEFT JOIN M02_KAISYA AS KM ON KM.KAISYA_CD = '" & gstrKaiCd & "' ")

            l_sbSQL.AppendLine("WHERE ")

            ' Applies the same DENKU_CD 091 exclusion as the header fragment, and also drops the
            ' line numbered gunyTAX_LAST_LINE_NO.
            l_sbSQL.AppendLine(" B.DENKU_CD <> 091 AND ")
            l_sbSQL.AppendLine(" B.LINE_NO <> " & CStr(gunyTAX_LAST_LINE_NO) & " AND  ")
            '帳票種別が見積依頼書の時、値引行を印字しない
            If m_Joken.Tyohyo = enmTyohyo.Irai AndAlso m_Joken.Irai_NotPrint_Nebiki = True Then
                l_sbSQL.AppendLine(" B.DENKU_CD <> 012 AND ")
                l_sbSQL.AppendLine(" B.DENKU_CD <> 022 AND ")
                l_sbSQL.AppendLine(" B.DENKU_CD <> 032 AND ")
            End If

            '見積依頼書発行データNo
            Dim l_strHDataNo As String = ""
            ' Joins the HDATA_NO_CSV of every m_dtPrintOn row with commas. For example, rows "101"
            ' and "205" give "101,205" for the IN list below.
            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                If i = 0 Then
                    l_strHDataNo = CType(m_dtPrintOn.Rows(i)("HDATA_NO_CSV"), String)
                Else
                    l_strHDataNo = l_strHDataNo & "," & CType(m_dtPrintOn.Rows(i)("HDATA_NO_CSV"), String)
                End If
            Next

            l_sbSQL.AppendLine(" (H.HDATA_NO IN (" & l_strHDataNo & ")) AND  ")

            l_sbSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")


            l_sbSQL.AppendLine(" ORDER BY ")
            ' Slips come in the same newest-first date order as the header list, with each slip's
            ' lines in line-number order.
            l_sbSQL.AppendLine(" H.DEN_YMD DESC, H.HDATA_NO DESC, B.LINE_NO ASC ")

            Try
                ' Same ignored removal as for "Denpyo", so each call refills a fresh "Meisai"
                ' table.
                PO_ds.Tables.Remove("Meisai")
            Catch ex As Exception
                '例外を無視するだけ
            End Try
            If gcnnMain.ExecuteAdapter(l_sbSQL.ToString(), PO_ds, "Meisai") < 0 Then
                PO_ErrMsg = "明細データの読み込みに失敗しました"
                Exit Try
            End If

            m_dtMeisai = PO_ds.Tables("Meisai")

            GetData_Meisai = 0

        Catch ex As Exception
            Dim trace As New System.Diagnostics.StackTrace() '呼出し元メソッド調査用
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & trace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & trace.GetFrame(0).GetMethod.Name
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Marks every slip in m_dtPrintOn as quotation-request issued inside one transaction. For each
    ''' row it first reads CNTER to confirm the slip is neither locked elsewhere nor deleted, then
    ''' sets CHECK_FL = 1. Any failure leaves the result at -255, and Finally then rolls back, so
    ''' the rows are updated all together or not at all.
    ''' </summary>
    Public Function UpdateFl_CHECK_FL(ByRef PO_ErrMsg As String) As Integer
        Dim l_sbSQL As New System.Text.StringBuilder() 'SQL文格納用
        Dim l_Err As Com01Def.Com01Err                 'エラー結果格納用
        ' Finally uses this -255 to decide whether to roll back.
        UpdateFl_CHECK_FL = -255
        Dim l_boolTrans As Boolean = False '印刷処理 自動トランザクション

        Try

            PO_ErrMsg = ""

            'ロック＋排他制御

            '自動トランザクション開始
            l_Err = gcnnMain.BeginTrans()
            If l_Err <> Com01Def.Com01Err.Suc Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set only after BeginTrans succeeds, so a failed start is never rolled back.
            l_boolTrans = True

            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1

                Dim l_strHDataNo As String = CType(m_dtPrintOn.Rows(i)("HDATA_NO_CSV"), String)

                '見積依頼書データのロック処理＆排他 NGなら終了
                l_sbSQL.Length = 0
                ' Runs before the UPDATE so that lock and deleted-row results, reported through
                ' Com01Err, stop the loop with a message naming the slip numbers.
                l_sbSQL.AppendLine("SELECT CNTER FROM D21_HTU_HD WHERE HDATA_NO IN (" & l_strHDataNo & ") AND KAISYA_CD = '" & gstrKaiCd & "'")
                Dim l_ds As New DataSet
                l_Err = gcnnMain.ExecuteAdapter(l_sbSQL.ToString(), l_ds, "")
                Select Case l_Err
                    Case Com01Def.Com01Err.Suc
                        'なにもしない
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（受注データNo= " & l_strHDataNo & "）"
                        Exit Try
                    Case Com01Def.Com01Err.Inv
                        PO_ErrMsg = "他の端末または他の処理により削除されています（受注データNo= " & l_strHDataNo & "）"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "見積受注データのロックに失敗しました（受注データNo= " & l_strHDataNo & "）"
                        Exit Try
                End Select
                l_ds.Dispose()
                l_ds = Nothing

                l_sbSQL.Length = 0
                ' CHECK_FL = 1 moves the slip from the Yet list to the Already list for quotation
                ' requests in SubMakeJokenSql.
                l_sbSQL.AppendLine("UPDATE D21_HTU_HD SET CHECK_FL = 1 WHERE HDATA_NO IN (" & l_strHDataNo & ") AND KAISYA_CD = '" & gstrKaiCd & "'")
                If gcnnMain.RunSql(l_sbSQL.ToString(), 0) <> Com01Def.Com01Err.Suc Then
                    PO_ErrMsg = "見積依頼書発行ﾌﾗｸﾞの更新に失敗しました"
                    Exit Try
                End If

            Next

            '自動コミット
            gcnnMain.Commit()
            l_boolTrans = False '印刷処理 自動トランザクション

            UpdateFl_CHECK_FL = 0
        Catch ex As Exception
            Dim trace As New System.Diagnostics.StackTrace() '呼出し元メソッド調査用
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & trace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & trace.GetFrame(0).GetMethod.Name
        Finally
            ' Finally runs after Exit Try and after exceptions alike, so every failure with an
            ' open transaction ends in RollBack.
            If UpdateFl_CHECK_FL <> 0 And l_boolTrans = True Then
                gcnnMain.RollBack()
                l_boolTrans = False
            End If
        End Try

    End Function

    '注文書発行フラグUPDATE＋トランザクション
    Public Function UpdateFl_DENHA_FL(ByRef PO_ErrMsg As String) As Integer
        Dim l_sbSQL As New System.Text.StringBuilder() 'SQL文格納用
        Dim l_Err As Com01Def.Com01Err                 'エラー結果格納用
        UpdateFl_DENHA_FL = -255
        Dim l_boolTrans As Boolean = False '印刷処理 自動トランザクション

        Try

            PO_ErrMsg = ""

            'ロック＋排他制御

            '自動トランザクション開始
            l_Err = gcnnMain.BeginTrans()
            If l_Err <> Com01Def.Com01Err.Suc Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            l_boolTrans = True

            For i As Integer = 0 To m_dtPrintOn.Rows.Count - 1

                Dim l_strHDataNo As String = CType(m_dtPrintOn.Rows(i)("HDATA_NO_CSV"), String)

                '見積依頼書データのロック処理＆排他 NGなら終了
                l_sbSQL.Length = 0
                l_sbSQL.AppendLine("SELECT CNTER FROM D21_HTU_HD WHERE HDATA_NO IN (" & l_strHDataNo & ") AND KAISYA_CD = '" & gstrKaiCd & "'")
                Dim l_ds As New DataSet
                l_Err = gcnnMain.ExecuteAdapter(l_sbSQL.ToString(), l_ds, "")
                Select Case l_Err
                    Case Com01Def.Com01Err.Suc
                        'なにもしない
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません（受注データNo= " & l_strHDataNo & "）"
                        Exit Try
                    Case Com01Def.Com01Err.Inv
                        PO_ErrMsg = "他の端末または他の処理により削除されています（受注データNo= " & l_strHDataNo & "）"
                        Exit Try
                    Case Else
                        PO_ErrMsg = "見積受注データのロックに失敗しました（受注データNo= " & l_strHDataNo & "）"
                        Exit Try
                End Select
                l_ds.Dispose()
                l_ds = Nothing

                l_sbSQL.Length = 0
                ' Once DENHA_FL is 1, the order sheet no longer matches Yet (DENHA_FL = '0') and
                ' is listed under Already.
                l_sbSQL.AppendLine("UPDATE D21_HTU_HD SET DENHA_FL = 1 WHERE HDATA_NO IN (" & l_strHDataNo & ") AND KAISYA_CD = '" & gstrKaiCd & "'")
                If gcnnMain.RunSql(l_sbSQL.ToString(), 0) <> Com01Def.Com01Err.Suc Then
                    PO_ErrMsg = "注文書発行ﾌﾗｸﾞの更新に失敗しました"
                    Exit Try
                End If

            Next

            '自動コミット
            gcnnMain.Commit()
            l_boolTrans = False '印刷処理 自動トランザクション

            UpdateFl_DENHA_FL = 0
        Catch ex As Exception
            Dim trace As New System.Diagnostics.StackTrace() '呼出し元メソッド調査用
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & trace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & trace.GetFrame(0).GetMethod.Name
        Finally
            If UpdateFl_DENHA_FL <> 0 And l_boolTrans = True Then
                gcnnMain.RollBack()
                l_boolTrans = False
            End If
        End Try

    End Function

#Region "運用共有化対応"

    ''' <summary>
    ''' 運用共有情報の読込み用
    ''' </summary>
    ''' <remarks>運用共有されていない場合はデフォルト</remarks>
    Public Sub ReadUnyo_Kyoyu()
        Dim l_msg As String = "" '使われていない

        ' Each option is read under "DL21" and its own key. An exception here ends the reading
        ' silently and leaves the remaining options as they were.
        Try

            '---------------------------------------------------------------------
            '運用共有マスタからの読込み

            Dim textBuff As String = ""
            ' The first three flags become True only for exactly "1"; an empty or missing value
            ' gives False.
            FK01_GetUnyoInfoOne("DL21", "", "CHUMON_NOT_PRINT_TNK_KIN", textBuff, l_msg, "", "", "")
            If textBuff = "1" Then
                m_Joken.Chumon_NotPrint_TnkKin = True
            Else
                m_Joken.Chumon_NotPrint_TnkKin = False
            End If

            textBuff = ""
            FK01_GetUnyoInfoOne("DL21", "", "IRAI_NOT_PRINT_NEBIKI", textBuff, l_msg, "", "", "")
            If textBuff = "1" Then
                m_Joken.Irai_NotPrint_Nebiki = True
            Else
                m_Joken.Irai_NotPrint_Nebiki = False
            End If

            textBuff = ""
            FK01_GetUnyoInfoOne("DL21", "", "SYUYAKU_ON", textBuff, l_msg, "", "", "")
            If textBuff = "1" Then
                m_Joken.SyuyakuOn = True
            Else
                m_Joken.SyuyakuOn = False
            End If

            textBuff = ""
            FK01_GetUnyoInfoOne("DL21", "", "COMMENT", textBuff, l_msg, "", "", "")
            ' Comment is trimmed when read, while WriteUnyo_Kyoyu stores it as held.
            m_Joken.Comment = textBuff.Trim

            textBuff = ""
            FK01_GetUnyoInfoOne("DL21", "", "SUR_INJI_DEC_ZERO", textBuff, l_msg, "", "", "")
            Try
                ' CInt("") throws and the empty Catch swallows it, so an absent value keeps the
                ' current mode, e.g. Space from Initialize. A number outside the enum is stored
                ' without a check.
                m_Joken.SurInjiDecZero = CType(CInt(textBuff), enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            textBuff = ""
            FK01_GetUnyoInfoOne("DL21", "", "TANKA_INJI_DEC_ZERO", textBuff, l_msg, "", "", "")
            Try
                m_Joken.TankaInjiDecZero = CType(CInt(textBuff), enmInjiDecimalZero)
            Catch ex As Exception
            End Try

            textBuff = ""
            FK01_GetUnyoInfoOne("DL21", "", "INJI_HIN_CD", textBuff, l_msg, "", "", "")
            ' The print switches default the other way: only "0" turns them off, so a missing
            ' value gives True.
            If textBuff = "0" Then
                m_Joken.InjiHinCd = False
            Else
                m_Joken.InjiHinCd = True
            End If

            textBuff = ""
            FK01_GetUnyoInfoOne("DL21", "", "INJI_HIN_NM2", textBuff, l_msg, "", "", "")
            If textBuff = "0" Then
                m_Joken.InjiHinNm2 = False
            Else
                m_Joken.InjiHinNm2 = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 運用共有情報へ書き込む
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WriteUnyo_Kyoyu()
        Dim l_msg As String = "" '使われていない

        ' Writes each option under the keys ReadUnyo_Kyoyu reads, using "1"/"0" for flags and
        ' integers for the decimal modes, so a later read restores the same settings. Failures are
        ' swallowed.
        Try

            '運用共有マスタへの書き込み

            If m_Joken.Chumon_NotPrint_TnkKin = True Then
                FK01_WriteUnyoInfo("DL21", "", "CHUMON_NOT_PRINT_TNK_KIN", "1", l_msg, True, True, "", "", "")
            Else
                FK01_WriteUnyoInfo("DL21", "", "CHUMON_NOT_PRINT_TNK_KIN", "0", l_msg, True, True, "", "", "")
            End If

            If m_Joken.Irai_NotPrint_Nebiki = True Then
                FK01_WriteUnyoInfo("DL21", "", "IRAI_NOT_PRINT_NEBIKI", "1", l_msg, True, True, "", "", "")
            Else
                FK01_WriteUnyoInfo("DL21", "", "IRAI_NOT_PRINT_NEBIKI", "0", l_msg, True, True, "", "", "")
            End If

            If m_Joken.SyuyakuOn = True Then
                FK01_WriteUnyoInfo("DL21", "", "SYUYAKU_ON", "1", l_msg, True, True, "", "", "")
            Else
                FK01_WriteUnyoInfo("DL21", "", "SYUYAKU_ON", "0", l_msg, True, True, "", "", "")
            End If

            FK01_WriteUnyoInfo("DL21", "", "COMMENT", m_Joken.Comment, l_msg, True, True, "", "", "")

            ' The enum is stored as its number; for example, Space is written as "2" and read back
            ' through CInt.
            FK01_WriteUnyoInfo("DL21", "", "SUR_INJI_DEC_ZERO", CInt(m_Joken.SurInjiDecZero).ToString, l_msg, True, True, "", "", "")
            FK01_WriteUnyoInfo("DL21", "", "TANKA_INJI_DEC_ZERO", CInt(m_Joken.TankaInjiDecZero).ToString, l_msg, True, True, "", "", "")

            If m_Joken.InjiHinCd = True Then
                FK01_WriteUnyoInfo("DL21", "", "INJI_HIN_CD", "1", l_msg, True, True, "", "", "")
            Else
                FK01_WriteUnyoInfo("DL21", "", "INJI_HIN_CD", "0", l_msg, True, True, "", "", "")
            End If

            If m_Joken.InjiHinNm2 = True Then
                FK01_WriteUnyoInfo("DL21", "", "INJI_HIN_NM2", "1", l_msg, True, True, "", "", "")
            Else
                FK01_WriteUnyoInfo("DL21", "", "INJI_HIN_NM2", "0", l_msg, True, True, "", "", "")
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

End Module
