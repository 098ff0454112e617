Option Explicit On

''' <summary>請求書の印字: ページの開始、税の行と税率別の合計、請求書の状態</summary>
Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

    ''' <summary>画面モード</summary>
    Private Enum MyMode
        Init        '初期表示
        InitErr     '初期処理エラー
        Hyoji       '一覧表示
    End Enum

    ''' <summary>請求書・伝票・明細の情報と、印字中の位置</summary>
    Private Structure typSeiqInfo
        ''' <summary>伝票 (請求書の伝票、請求先情報、一覧の行など)</summary>
        Public drDen() As DataRow
        ''' <summary>
        ''' Billing recipient code that MakeNewPage uses to find the SeqInfo row for the page
        ''' heading, so it must be set before the first page is started.
        ''' </summary>
        Public SeqskCd As String
        ''' <summary>
        ''' Filled from SeqInfo when the first page is started; the value Soto selects the Billing
        ''' Statement sheet unless the document name ends with 控.
        ''' </summary>
        Public GaikokuFl As FKDef.genmGaikokuFl
        ''' <summary>明細の行位置 (ページの明細の先頭行から)</summary>
        Public cy As Integer
        ''' <summary>ページ内の明細の番号 (1 から)</summary>
        Public meisaiCnt As Integer
        ''' <summary>
        ''' A value of 0 means no page has been started for this invoice yet; MakeNewPage then
        ''' starts a template sheet, adds 1 and prints the result as the page number.
        ''' </summary>
        Public pageNo As Integer
        ''' <summary>
        ''' Index into drDen of the slip being printed; DATA_NO of that slip selects its lines.
        ''' </summary>
        Public denIdx As Integer
        Public denDataNo As Integer
        Public denTokskCd As String
        Public denTokskNm1 As String
        Public denTokskNm2 As String
        ''' <summary>請求先の伝票に得意先が複数ある</summary>
        Public koAri As Boolean
        ''' <summary>
        ''' The last printed date, slip kind and slip number; a detail line writes the date or slip
        ''' number only when it differs from these.
        ''' </summary>
        Public nowDenYmd As String
        Public nowDataKbn As enmDataKbn
        Public nowDenNo As Integer
        ''' <summary>
        ''' Running amounts: tokskKei* are kept for the current customer and seqskKei* for the whole
        ''' billing recipient. Print_OneDenpyo_Uri adds each sales line to both.
        ''' </summary>
        Public tokskKeiNuki As Decimal
        Public tokskKeiZei As Decimal
        Public seqskKeiNuki As Decimal
        Public seqskKeiZei As Decimal

        ''' <summary>
        ''' Called once for each billing recipient. pageNo = 0 makes the next MakeNewPage start a
        ''' fresh sheet, and nowDenNo = -1 makes the first slip number print.
        ''' </summary>
        Public Sub Initialize()
            drDen = New DataRow() {}
            SeqskCd = "" : GaikokuFl = FKDef.genmGaikokuFl.Uti
            cy = 0 : meisaiCnt = 0 : pageNo = 0 : denIdx = 0 : denDataNo = 0
            denTokskCd = "" : denTokskNm1 = "" : denTokskNm2 = "" : koAri = False
            nowDenYmd = "" : nowDataKbn = enmDataKbn.Uriage : nowDenNo = -1
            tokskKeiNuki = 0 : tokskKeiZei = 0 : seqskKeiNuki = 0 : seqskKeiZei = 0
        End Sub

        ''' <summary>次の明細 (1 明細 C_GYOSU 行)</summary>
        Public Sub MeisaiCountUp()
            ' Callers test meisaiCnt = 30 before writing a line, so each line must advance it by
            ' exactly one; cy moves down by C_GYOSU rows so the next line's cells fall below this
            ' one.
            meisaiCnt += 1
            cy += C_GYOSU
        End Sub

        ''' <summary>合計請求書の次の請求先 (1 請求先 C_GYOSU_GOKEI_SEQ 行)</summary>
        Public Sub MeisaiCountUp_GokeiSeiq()
            ' Used for the grouped invoice, where each billing recipient takes C_GYOSU_GOKEI_SEQ
            ' rows rather than C_GYOSU.
            meisaiCnt += 1
            cy += C_GYOSU_GOKEI_SEQ
        End Sub
    End Structure

    ''' <summary>
    ''' 請求書 (m_SeiqNow の請求先) の新しいページを始め、見出し (請求先、会社、振込先、日付、今回の請求額) を書く。
    ''' 1 ページ目はテンプレートのシート (控、外国の請求先は Billing Statement) を写し、以降は同じシートの下に続ける。
    ''' </summary>
    Private Function MakeNewPage() As Integer
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255
        Try
            ' If no SeqInfo row matches, drs(0) throws, and the Catch below turns that into a
            ' message and a result of -255.
            Dim drs As DataRow() = m_dsSeq.Tables("SeqInfo").Select("SEQSK_CD = '" & Com06_ForSql(m_SeiqNow.SeqskCd, False) & "'")
            With Me.XlsxReport1
                ' For the first page the sheet is chosen in this order: a copy (name ends with 控)
                ' comes first, then the foreign-recipient sheet, then the normal invoice sheet.
                If m_SeiqNow.pageNo = 0 Then
                    m_SeiqNow.GaikokuFl = CType(drs(0)("GAIKOKU_FL"), FKDef.genmGaikokuFl)
                    If m_nowDocNm.EndsWith("控") Then
                        .Page.Start(C_XLS_SHEET_NM_HIKAE, "1-9999")
                    ElseIf m_SeiqNow.GaikokuFl = FKDef.genmGaikokuFl.Soto Then
                        .Page.Start(C_XLS_SHEET_NM_EIGO, "1-9999")
                    Else
                        .Page.Start(C_XLS_SHEET_NM_SEI, "1-9999")
                    End If
                Else
                    ' Pages after the first continue on the sheet already started.
                    .Page.Next(True)
                End If
                .Page.Repeat(1, C_DSN_PAGEROW)
                ' The detail position restarts at the top of each page, and the counter restarts
                ' at 1, which the callers' 30-line page-break test depends on.
                m_SeiqNow.pageNo += 1
                m_SeiqNow.cy = 0
                m_SeiqNow.meisaiCnt = 1
                'ページの先頭の明細は日付・伝票NOを書く
                m_SeiqNow.nowDenYmd = ""
                m_SeiqNow.nowDenNo = -1

                Dim dr As DataRow = drs(0)
                ' The heading is rewritten on every page, so each page carries the full recipient
                ' block.
                .Cell("**請求先コード", 0, 0).Value = CStr(dr("SEQSK_CD")).Trim
                .Cell("**請求先郵便番号", 0, 0).Value = dr("SEQSK_POST_NO")
                .Cell("**請求先住所1", 0, 0).Value = dr("SEQSK_ADR1")
                .Cell("**請求先住所2", 0, 0).Value = dr("SEQSK_ADR2")
                .Cell("**請求先名１", 0, 0).Value = dr("SEQSK_NM1")
                .Cell("**請求先名２", 0, 0).Value = dr("SEQSK_NM2")
                .Cell("**請求先敬称", 0, 0).Value = dr("SEQSK_KEISYO_NM")
                Call PrintKaisya(dr)
                .Cell("**締切日", 0, 0).Value = Com06_DayFmt(m_Joken.SimeYmd)
                ' The issue date is printed only when that print option is on; otherwise the cell
                ' is left as it is in the template.
                If m_Joken.injiHakkoYmd Then .Cell("**発行日", 0, 0).Value = Com06_DayFmt(m_Joken.HakkoYmd)
                .Cell("**ページ", 0, 0).Value = m_SeiqNow.pageNo

                '今回の請求額
                .Cell("**前回請求額", 0, 0).Attr.Format = "#,##0"
                .Cell("**前回請求額", 0, 0).Value = m_drSeqsk("ZENZAN")
                .Cell("**御入金額", 0, 0).Attr.Format = "#,##0"
                .Cell("**御入金額", 0, 0).Value = m_drSeqsk("NYU_KIN")
                .Cell("**調整額", 0, 0).Attr.Format = "#,##0"
                .Cell("**調整額", 0, 0).Value = m_drSeqsk("NYU_TYOSEI")
                .Cell("**差引繰越額", 0, 0).Attr.Format = "#,##0"
                .Cell("**差引繰越額", 0, 0).Value = m_drSeqsk("KURIKOSI")
                .Cell("**今回御買上額", 0, 0).Attr.Format = "#,##0"
                .Cell("**今回御買上額", 0, 0).Value = m_drSeqsk("URI_KIN")
                '一括請求判定
                If CInt(m_drSeqsk("TAX_PROC_FL")) = 2 Then
                    .Cell("**消費税", 0, 0).Value = "(" & Com06.ToCurrency(m_drSeqsk("IKKATUZEI")) & ")"
                Else
                    .Cell("**消費税", 0, 0).Attr.Format = "#,##0"
                    .Cell("**消費税", 0, 0).Value = m_drSeqsk("IKKATUZEI")
                End If
                .Cell("**今回御請求額", 0, 0).Attr.Format = "#,##0"
                .Cell("**今回御請求額", 0, 0).Value = m_drSeqsk("KONZAN")
            End With
            ' The result becomes 0 only after every cell is written. On failure the message is
            ' shown here, so callers only test for a result below 0.
            iRtn = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    ''' <summary>
    ''' 合計請求書 (入金グループ PI_dr の請求先の一覧) のページ PI_PageNo を始め、見出し (グループ、会社、日付、グループの合計) を書く。
    ''' </summary>
    Private Function MakeNewPage_GokeiSeq(ByVal PI_PageNo As Integer, ByRef PI_dr() As DataRow) As Integer
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255
        Try
            With Me.XlsxReport1
                ' The caller numbers the pages, and page 1 starts the grouped template sheet, or
                ' its copy version when the document name ends with 控.
                If PI_PageNo = 1 Then
                    .Page.Start(If(m_nowDocNm.EndsWith("控"), C_XLS_SHEET_NM_GOKEI_HIKAE, C_XLS_SHEET_NM_GOKEI_SEI), "1-9999")
                Else
                    .Page.Next(True)
                End If
                .Page.Repeat(1, C_DSN_PAGEROW)

                ' The caller selects PI_dr by NYUKIN_GRP_KBN, so the first row's group code stands
                ' for the whole group.
                .Cell("**入金グループ", 0, 0).Value = CStr(PI_dr(0)("NYUKIN_GRP_KBN")).Trim
                ' Company and transfer details come from the first billing recipient of the group;
                ' if that recipient has no SeqInfo row, those cells stay blank.
                Dim drs As DataRow() = m_dsSeq.Tables("SeqInfo").Select("SEQSK_CD = '" & Com06_ForSql(CStr(PI_dr(0)("SEQSK_CD")), False) & "'")
                If drs.Length > 0 Then Call PrintKaisya(drs(0))
                .Cell("**締切日", 0, 0).Value = Com06_DayFmt(m_Joken.SimeYmd)
                If m_Joken.injiHakkoYmd Then .Cell("**発行日", 0, 0).Value = Com06_DayFmt(m_Joken.HakkoYmd)
                .Cell("**ページ", 0, 0).Value = PI_PageNo

                'グループの合計
                For Each col As String() In New String()() {New String() {"**合計_前回請求額", "ZENZAN"}, New String() {"**合計_御入金額", "NYU_KIN"},
                                                            New String() {"**合計_調整額", "NYU_TYOSEI"}, New String() {"**合計_差引繰越額", "KURIKOSI"},
                                                            New String() {"**合計_今回御買上額", "URI_KIN"}, New String() {"**合計_消費税", "IKKATUZEI"},
                                                            New String() {"**合計_今回御請求額", "KONZAN"}}
                    ' When gokeiUriOnly is set, the four balance columns are skipped, and only the
                    ' sales, tax and billed totals are written.
                    If m_Joken.gokeiUriOnly AndAlso {"ZENZAN", "NYU_KIN", "NYU_TYOSEI", "KURIKOSI"}.Contains(col(1)) Then Continue For
                    Dim sum As Decimal = 0
                    ' Each column is summed over the group; for example, URI_KIN values of 1000
                    ' and 2500 give 3500.
                    For Each r As DataRow In PI_dr
                        sum += CDec(r(col(1)))
                    Next
                    .Cell(col(0), 0, 0).Attr.Format = "#,##0"
                    .Cell(col(0), 0, 0).Value = sum
                Next
            End With
            iRtn = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    ' 見出しの会社と振込先 (SeqInfo の行)
    Private Sub PrintKaisya(ByVal PI_dr As DataRow)
        With Me.XlsxReport1
            .Cell("**会社名", 0, 0).Value = PI_dr("KAISYA_NM")
            .Cell("**会社郵便番号", 0, 0).Value = PI_dr("KAISYA_POST_NO")
            .Cell("**会社住所1", 0, 0).Value = PI_dr("KAISYA_ADR1")
            .Cell("**会社住所2", 0, 0).Value = PI_dr("KAISYA_ADR2")
            .Cell("**会社電話番号", 0, 0).Value = PI_dr("KAISYA_TELNO")
            .Cell("**会社FAX番号", 0, 0).Value = PI_dr("KAISYA_FAXNO")
            ' Transfer details are printed only when an account name is present.
            If CStr(PI_dr("KOZA_NM")).Trim <> "" Then
                Dim syu As String = ""
                ' KOZA_SYU "1" gives 当座 and "2" gives 普通; any other value leaves the kind empty.
                Select Case CStr(PI_dr("KOZA_SYU"))
                    Case "1" : syu = "当座"
                    Case "2" : syu = "普通"
                End Select
                ' The outer Trim removes only the ends; for example, name "A", kind "普通" and a
                ' blank number give "A 普通 ", which is printed as "A 普通".
                .Cell("**振込先", 0, 0).Value = (CStr(PI_dr("KOZA_NM")).Trim & " " & syu & " " & CStr(PI_dr("KOZA_NO")).Trim).Trim
                .Cell("**振込先名義", 0, 0).Value = CStr(PI_dr("KANAMEIGI")).Trim
            End If
        End With
    End Sub

    ''' <summary>明細: 消費税の行 (行番号が消費税行番号以降)。日付・伝票NO・品名・金額</summary>
    Private Function Print_MeisaiUriTax(ByRef PI_dr As DataRow) As Integer
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255
        Try
            ' The line goes at the current detail row; the caller advances the position afterwards
            ' with MeisaiCountUp.
            Dim iRow As Integer = m_SeiqNow.cy
            With Me.XlsxReport1
                ' The date is repeated only when it changes, and MakeNewPage clears it so each
                ' page's first line shows it.
                If m_SeiqNow.nowDenYmd <> CType(PI_dr("DEN_YMD"), String).Trim Then
                    .Cell("**明細_月日", 0, iRow).Value = ToYMDFormat(PI_dr("DEN_YMD").ToString, FORMAT_DATE_TYPE.DOT_MD)
                    m_SeiqNow.nowDenYmd = CType(PI_dr("DEN_YMD"), String).Trim
                End If
                ' A change in either the kind or the number prints the slip number, so a payment
                ' slip sharing a number with a sales slip still shows it.
                If m_SeiqNow.nowDataKbn <> CType(PI_dr("DATA_KBN"), enmDataKbn) Or m_SeiqNow.nowDenNo <> CType(PI_dr("DEN_NO"), Integer) Then
                    .Cell("**明細_伝票NO", 0, iRow).Value = PI_dr("DEN_NO").ToString
                    m_SeiqNow.nowDataKbn = CType(PI_dr("DATA_KBN"), enmDataKbn)
                    m_SeiqNow.nowDenNo = CType(PI_dr("DEN_NO"), Integer)
                End If
                .Cell("**明細_品名１", 0, iRow).Value = CType(PI_dr("HIN_NM1"), String)
                ' The amount column shows the IKKATUZEI tax value of the line.
                .Cell("**明細_金額", 0, iRow).Value = ToCurrency(PI_dr("IKKATUZEI").ToString)
            End With
            iRtn = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    ''' <summary>
    ''' 明細の最後: 税率ごとの合計 (m_TotalByZeirit)。税率ごとに対象額 (税抜) と消費税の 2 行、非課税は対象額だけ。
    ''' </summary>
    Private Function Print_ZeiritGokei() As Integer
        Dim strErrMsg As String = ""
        Dim iRtn As Integer = -255
        Try
            With Me.XlsxReport1
                ' Rates are printed highest first, so for example 10% comes before 8%, which comes
                ' before the zero-rate group.
                For Each t As FKDef.gtypTotalByZeirit In m_TotalByZeirit.OrderByDescending(Function(x) x.ZEIRIT)
                    Dim rows As New List(Of KeyValuePair(Of String, Decimal))
                    ' A taxable rate takes two rows. For example, KAZEI_RM "X" at rate 10 gives "X
                    ' 10%対象" with ZEIOFF and "消費税(10%)" with IKKATUZEI. A rate of 0 takes a single
                    ' "X対象" row.
                    If t.ZEIRIT <> 0 Then
                        rows.Add(New KeyValuePair(Of String, Decimal)(t.KAZEI_RM.Trim & " " & CInt(t.ZEIRIT) & "%対象", t.ZEIOFF))
                        rows.Add(New KeyValuePair(Of String, Decimal)("消費税(" & CInt(t.ZEIRIT) & "%)", t.IKKATUZEI))
                    Else
                        rows.Add(New KeyValuePair(Of String, Decimal)(t.KAZEI_RM.Trim & "対象", t.ZEIOFF))
                    End If
                    For Each kv In rows
                        ' This uses the same 30-line break as the detail lines, so the totals can
                        ' spill onto a new page.
                        If m_SeiqNow.meisaiCnt = 30 Then
                            ' Exit Try skips the success value and returns -255; MakeNewPage has
                            ' already shown its own message.
                            If MakeNewPage() < 0 Then Exit Try
                        End If
                        .Cell("**明細_記号１", 0, m_SeiqNow.cy).Value = "＊＊"
                        .Cell("**明細_記号２", 0, m_SeiqNow.cy).Value = "＊＊"
                        .Cell("**明細_合計", 0, m_SeiqNow.cy).Value = kv.Key
                        .Cell("**明細_金額", 0, m_SeiqNow.cy).Value = ToCurrency(kv.Value)
                        m_SeiqNow.MeisaiCountUp()
                    Next
                Next
            End With
            iRtn = 0
        Catch ex As System.Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return iRtn
    End Function

    ''' <summary>税率別の合計 (m_TotalByZeirit) に明細 1 行を足す。課税区分と税率が同じものにまとめる</summary>
    Private Sub AddToTotalByZeirit(ByVal PI_KazeiCd As String, ByVal PI_KazeiRm As String, ByVal PI_Zeirit As Integer,
                                   ByVal PI_Kin As Decimal, ByVal PI_Zeioff As Decimal, ByVal PI_Ikkatuzei As Decimal)
        ' Entries are keyed by the trimmed tax code plus the rate; for example, two lines with the
        ' same code at 10% and ZEIOFF values of 1000 and 500 merge into one entry with 1500.
        Dim cd As String = PI_KazeiCd.Trim
        Dim idx As Integer = m_TotalByZeirit.FindIndex(Function(x) x.KAZEI_CD = cd AndAlso x.ZEIRIT = PI_Zeirit)
        ' t is handled as a value copied out of the list, so the sums must be written back at idx
        ' or the change is lost.
        Dim t As FKDef.gtypTotalByZeirit = Nothing
        If idx < 0 Then
            t.Initialize()
            t.KAZEI_CD = cd
            t.KAZEI_RM = PI_KazeiRm
            t.ZEIRIT = PI_Zeirit
        Else
            t = m_TotalByZeirit(idx)
        End If
        t.KIN += PI_Kin
        t.ZEIOFF += PI_Zeioff
        t.IKKATUZEI += PI_Ikkatuzei
        ' A new key is appended, so the entries keep the order in which each key was first seen;
        ' Print_ZeiritGokei sorts them by rate anyway.
        If idx < 0 Then
            m_TotalByZeirit.Add(t)
        Else
            m_TotalByZeirit(idx) = t
        End If
    End Sub

End Class
