' Builds invoices, one per billing destination, as an Excel report through XlsxReport1, and runs a
' matching CSV pass. PrintData and CSVData walk m_dtPrintOn in SEQSK_CD order. They send a set of
' unprinted rows sharing one NYUKIN_GRP_KBN to Print_GokeiSeq, and every other row to
' Print_OneSeqsk or CSV_OneSeqsk. Those load the destination's slips from m_dtSeqskDen into
' m_SeiqNow and handle each slip in turn, with m_drSeqsk holding the current row throughout. Every
' function presets -255 and sets 0 only at its normal end, so a GoTo PRGEND exit or a caught
' exception returns -255. CheckZenkaiPritner separately resolves the printer for each of two
' output slots from the INI file.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Data.SqlClient
Imports AdvanceSoftware.VBReport8
Imports GrapeCity.Win.Editors

Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

    '**************************************************
    '*  使えるプリンタかどうかチェック(前回印刷のプリンタ名をINIから取得)
    '*  Arg         :PO_PrinterNm       プリンタリスト
    '==================================================
    '*  Returns     :0=OK,-255=NG(使えるプリンタ無し)/ERROR
    '==================================================
    '**************************************************
    Private Function CheckZenkaiPritner(ByRef PO_PrinterNm() As String, ByRef PO_ErrMsg As String) As Integer

        ' Preset to failure; only finishing both slots sets 0, so the GoTo exit and the Catch path
        ' both return -255.
        CheckZenkaiPritner = -255

        Try

            ' Two slots, 0 and 1, each paired with m_chkInsatuOn(j) and m_iniKeyPrinterNm(j), so
            ' PO_PrinterNm must have at least two elements.
            For j As Integer = 0 To 1
                ' Cleared first so that an unchecked slot comes back with an empty printer name.
                PO_PrinterNm(j) = ""
                Dim hinaNm As String = ""
                Dim strZenkaiPrinterNm As String = ""
                If m_chkInsatuOn(j).Checked = True Then
                    Dim printerExist As Boolean = False
                    ' Reads the printer saved last time from the program INI file, under this
                    ' form's name as section and the slot's key.
                    Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, MDL_DL18_Main.m_iniKeyPrinterNm(j), strZenkaiPrinterNm)
                    ' An empty result means the saved printer was not accepted; hinaNm is filled
                    ' by reference and becomes the fallback below.
                    Dim lastPrinter As String = Com02_CheckWanPrinter(strZenkaiPrinterNm, hinaNm, printerExist)
                    If lastPrinter = "" Then
                        lastPrinter = hinaNm
                        ' An empty name aborts only when printing directly; with preview checked,
                        ' an empty name is stored and the function still returns 0.
                        If chkPreview.Checked = False And lastPrinter = "" Then       '帳票を使えるプリンタがありません
                            MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", "請求書", MessageBoxButtons.OK)
                            ' Returns -255 with PO_ErrMsg left unset, because the user has already
                            ' seen the message box.
                            GoTo PRGEND
                        End If
                    End If
                    PO_PrinterNm(j) = lastPrinter
                End If
            Next j

            CheckZenkaiPritner = 0

        Catch ex As Exception
            ' Frame 0 of a fresh stack trace is this method, so the message ends with the class
            ' and method name.
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name

        End Try

PRGEND:

    End Function

    '**************************************************
    '*  印刷処理
    '==================================================
    '*  Arg         :PO_ErrMsg  エラー時のエラーメッセージ
    '==================================================
    '*  Returns     :0=OK,-255=ERROR
    '==================================================
    '**************************************************
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 on cancel, on a failed sub-print and on any exception.
        PrintData = -255

        Dim strGokeiTokskCd As String = ""
        Try
            PO_ErrMsg = ""
            m_frmSyori = New FRM_COM09_001(Me, True, "データ出力中")                'FORMあり
            ' Receives the row count of m_dtPrintOn; CountUp(0) below runs once per destination
            ' printed on its own.
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)
            '***** Excelの開始 *****
            With XlsxReport1
                ' The template workbook is read from the program's Excel folder.
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(m_nowDocNm)
                .Report.File()

                ' An empty filter returns every row, sorted by SEQSK_CD; group members need not be
                ' adjacent in this order.
                Dim drs As DataRow() = m_dtPrintOn.Select("", "SEQSK_CD ASC")
                For j = 0 To drs.Length - 1
                    m_drSeqsk = drs(j)

                    ' Rows with Sumi = 1 are already printed and skip straight to SKIP1, which
                    ' still records their group key.
                    If CInt(m_drSeqsk("Sumi")) <> 1 Then
                        ' Grouping is tried only when the combined-invoice box is checked and the
                        ' row has a non-blank NYUKIN_GRP_KBN.
                        If chkGokeiSeiqsyo.Checked AndAlso CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim <> "" Then
                            ' The lookup runs only when the key differs from the previous row's
                            ' key. A following row with the same key skips this check and is
                            ' printed on its own unless its Sumi is already 1.
                            If strGokeiTokskCd <> CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim Then
                                ' Com06_ForSql prepares the key for the filter string; the filter
                                ' picks only unprinted rows (Sumi = 0) of the same group.
                                Dim drs1 As DataRow() = m_dtPrintOn.Select("Sumi = " & "0" & " AND NYUKIN_GRP_KBN ='" & Com06_ForSql(CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim, False) & "'", "SEQSK_CD ASC")
                                ' A group with a single unprinted row falls through to normal
                                ' printing. Example: group A holding S1 and S2 goes to
                                ' Print_GokeiSeq as one invoice, while group B holding only S3
                                ' goes to Print_OneSeqsk.
                                If drs1.Length > 1 Then
                                    If Not chkGokeiSeiqsyo.Checked Then GoTo SKIP
                                    If Print_GokeiSeq(CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim, drs1) < 0 Then GoTo PRGEND
                                    ' SKIP1 bypasses the Sumi update and the progress count for
                                    ' the combined case.
                                    GoTo SKIP1
                                End If
                            End If
                        End If


                        ' Print_OneSeqsk shows its own message box on error, so PO_ErrMsg stays
                        ' empty on this path.
                        If Print_OneSeqsk() < 0 Then
                            GoTo PRGEND
                        End If

                        ' Marking the row keeps it out of later group lookups, which filter on
                        ' Sumi = 0.
                        m_drSeqsk("Sumi") = 1

                        m_frmSyori.CountUp(0)

                        ' Lets the progress window handle a click on its cancel button before the
                        ' check below.
                        Application.DoEvents()

                        If m_frmSyori.CancelClicked = True Then
                            PO_ErrMsg = "処理を中止しました。"
                            GoTo PRGEND
                        End If
SKIP:
                    End If


SKIP1:
                    ' Kept for comparison with the next row's key at the top of the loop.
                    strGokeiTokskCd = CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim
                Next j

                .Report.End()
            End With
            '***** Excelの終了 *****

            Try
                ' Exceptions from this window cleanup are swallowed, so they cannot turn a
                ' finished print into a failure.
                FK01_FncToTopGamen(Handle, PO_ErrMsg)
                m_frmSyori.Close()
                m_frmSyori = Nothing
            Catch ex As Exception

            End Try

            PrintData = 0

PRGEND:
        Catch ex As Exception
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name

        Finally
            Try
                ' Finally runs on every exit, including the normal one where Report.End has
                ' already run; each End call has its own Try so that one failing does not skip the
                ' other.
                XlsxReport1.Page.End()
            Catch ex As Exception

            End Try

            Try
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try

        End Try


    End Function

    '**************************************************
    '*  CSV出力処理
    '==================================================
    '*  Arg         :PO_ErrMsg  エラー時のエラーメッセージ
    '==================================================
    '*  Returns     :0=OK,-255=ERROR
    '==================================================
    '**************************************************
    Protected Function CSVData(ByRef PO_ErrMsg As String) As Integer

        CSVData = -255

        Dim strGokeiTokskCd As String = ""
        Try
            PO_ErrMsg = ""

            ' Uses the same traversal and grouping rule as PrintData, but with no Sumi check, no
            ' progress window and no report start.
            Dim drs As DataRow() = m_dtPrintOn.Select("", "SEQSK_CD ASC")
            For j = 0 To drs.Length - 1
                m_drSeqsk = drs(j)

                If chkGokeiSeiqsyo.Checked AndAlso CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim <> "" Then
                    If strGokeiTokskCd <> CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim Then
                        Dim drs1 As DataRow() = m_dtPrintOn.Select("Sumi = " & "0" & " AND NYUKIN_GRP_KBN ='" & Com06_ForSql(CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim, False) & "'", "SEQSK_CD ASC")
                        If drs1.Length > 1 Then
                            If Not chkGokeiSeiqsyo.Checked Then GoTo SKIP
                            If Print_GokeiSeq(CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim, drs1) < 0 Then GoTo PRGEND
                            GoTo SKIP1
                        End If
                    End If
                End If

                ' CSV_OneSeqsk reports its own errors by message box, leaving PO_ErrMsg empty.
                If CSV_OneSeqsk() < 0 Then
                    GoTo PRGEND
                End If
SKIP:

SKIP1:
                ' Records the key so that consecutive rows of one group trigger the group lookup
                ' only once.
                strGokeiTokskCd = CStr(m_drSeqsk("NYUKIN_GRP_KBN")).Trim
            Next j

            CSVData = 0

PRGEND:
        Catch ex As Exception
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name

        Finally
            ' Each End call is wrapped separately and its errors are ignored.
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception

            End Try

            Try
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try

        End Try


    End Function

    '**************************************************
    '*  請求書(１請求先分)処理
    '==================================================
    '*  Arg         :None
    '==================================================
    '*  Returns     :0=OK, Else=Error
    '==================================================
    '**************************************************
    Private Function CSV_OneSeqsk() As Integer
        Dim strMsg As String = ""

        CSV_OneSeqsk = -255
        Try
            m_SeiqNow.Initialize()

            '請求先コード(現在)
            m_SeiqNow.SeqskCd = CStr(m_drSeqsk("SEQSK_CD"))

            '請求伝票のセレクト(この請求をまとめる伝票の読込み)
            If m_Joken.koSort = enmKoSort.TokskYmd Then
                ' TokskYmd sorting puts slips in customer-code order first, then by date; any
                ' other setting sorts by date first.
                m_SeiqNow.drDen = m_dtSeqskDen.Select("SEQSK_CD = '" & CStr(m_drSeqsk("SEQSK_CD")) & "'", "TOKSK_CD ASC, DEN_YMD ASC, DEN_NO ASC")
            Else
                m_SeiqNow.drDen = m_dtSeqskDen.Select("SEQSK_CD = '" & CStr(m_drSeqsk("SEQSK_CD")) & "'", "DEN_YMD ASC, TOKSK_CD ASC, DEN_NO ASC")
            End If
            '同じ請求先の伝票がまだある
            For j = 1 To m_SeiqNow.drDen.Length - 1
                ' A differing adjacent pair exists whenever two or more TOKSK_CD values appear,
                ' whatever the sort. Example: T1, T1, T2 breaks at j = 2 and sets koAri.
                If CStr(m_SeiqNow.drDen(j - 1)("TOKSK_CD")) <> CStr(m_SeiqNow.drDen(j)("TOKSK_CD")) Then      'BREAK
                    m_SeiqNow.koAri = True
                    Exit For

                End If
            Next j

            '***** 請求書の開始 *****
            If MakeNewCSV() < 0 Then GoTo PRGEND

            ' Copies each slip's number, customer code and names into m_SeiqNow in sorted order.
            For j = 0 To m_SeiqNow.drDen.Length - 1
                m_SeiqNow.denIdx = j                                                '現在のデータｲﾝﾃﾞｯｸｽ(ダンシ-処理)
                m_SeiqNow.denDataNo = CInt(m_SeiqNow.drDen(j)("DATA_NO"))
                m_SeiqNow.denTokskCd = CStr(m_SeiqNow.drDen(j)("TOKSK_CD"))
                m_SeiqNow.denTokskNm1 = CStr(m_SeiqNow.drDen(j)("TOKSK_NM1"))
                m_SeiqNow.denTokskNm2 = CStr(m_SeiqNow.drDen(j)("TOKSK_NM2"))

            Next j

            CSV_OneSeqsk = 0

PRGEND:
        Catch ex As Exception
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            strMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Function

    '**************************************************
    '*  CSV用 請求先情報の取得
    '==================================================
    '*  Returns     :0=OK, Else=Error
    '==================================================
    '**************************************************
    Private Function MakeNewCSV() As Integer

        Dim strMsg As String = ""
        MakeNewCSV = -255

        Try
            ' Expects at least one SeqInfo row for the destination; with none, drs(0) throws, the
            ' error is shown, and -255 is returned.
            Dim drs As DataRow() = m_dsSeq.Tables("SeqInfo").Select("SEQSK_CD ='" & m_SeiqNow.SeqskCd & "'", "")

            '外国法人フラグ
            m_SeiqNow.GaikokuFl = CType(drs(0)("GAIKOKU_FL"), FKDef.genmGaikokuFl)

            MakeNewCSV = 0

        Catch ex As Exception
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            strMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
PRGEND:
    End Function

    '**************************************************
    '*  請求書(１請求先分)処理
    '==================================================
    '*  Arg         :None
    '==================================================
    '*  Returns     :0=OK, Else=Error
    '==================================================
    '**************************************************
    Private Function Print_OneSeqsk() As Integer
        Dim strMsg As String = ""

        Print_OneSeqsk = -255
        Try
            With XlsxReport1
                ' Tax-rate totals are cleared for each destination so they only add up this
                ' invoice's lines.
                m_TotalByZeirit.Clear()

                m_SeiqNow.Initialize()

                '請求先コード(現在)
                m_SeiqNow.SeqskCd = CStr(m_drSeqsk("SEQSK_CD"))

                '請求伝票のセレクト(この請求をまとめる伝票の読込み)
                If m_Joken.koSort = enmKoSort.TokskYmd Then
                    m_SeiqNow.drDen = m_dtSeqskDen.Select("SEQSK_CD = '" & CStr(m_drSeqsk("SEQSK_CD")) & "'", "TOKSK_CD ASC, DEN_YMD ASC, DEN_NO ASC")
                Else
                    m_SeiqNow.drDen = m_dtSeqskDen.Select("SEQSK_CD = '" & CStr(m_drSeqsk("SEQSK_CD")) & "'", "DEN_YMD ASC, TOKSK_CD ASC, DEN_NO ASC")
                End If
                '同じ請求先の伝票がまだある
                For j = 1 To m_SeiqNow.drDen.Length - 1
                    If CStr(m_SeiqNow.drDen(j - 1)("TOKSK_CD")) <> CStr(m_SeiqNow.drDen(j)("TOKSK_CD")) Then      'BREAK
                        m_SeiqNow.koAri = True
                        Exit For

                    End If
                Next j

                '***** 請求書の開始 *****
                If MakeNewPage() < 0 Then GoTo PRGEND

                ' After the first page starts, the line counter begins at 1; the per-slip printers
                ' break the page when it reaches 30.
                m_SeiqNow.meisaiCnt = 1

                For j = 0 To m_SeiqNow.drDen.Length - 1

                    m_SeiqNow.denIdx = j
                    m_SeiqNow.denDataNo = CInt(m_SeiqNow.drDen(j)("DATA_NO"))
                    m_SeiqNow.denTokskCd = CStr(m_SeiqNow.drDen(j)("TOKSK_CD"))
                    m_SeiqNow.denTokskNm1 = CStr(m_SeiqNow.drDen(j)("TOKSK_NM1"))
                    m_SeiqNow.denTokskNm2 = CStr(m_SeiqNow.drDen(j)("TOKSK_NM2"))


                    ' The first slip gets a customer header only when the invoice mixes customers;
                    ' a single-customer invoice has none.
                    If j = 0 Then
                        If m_SeiqNow.koAri Then
                            If Print_MeisaiTokskTop() < 0 Then GoTo PRGEND
                        End If
                    Else
                        ' On each change of customer code, the code prints the previous customer's
                        ' subtotal (TokskYmd sort only), optionally starts a new page, then prints
                        ' the new header. With date-first sorting a customer can recur. Example:
                        ' T1, T2, T1 gives three headers.
                        If CStr(m_SeiqNow.drDen(j - 1)("TOKSK_CD")) <> CStr(m_SeiqNow.drDen(j)("TOKSK_CD")) Then      '消費税計算の為、得意先が変わる時に以下の処理を行う

                            If m_Joken.koSort = enmKoSort.TokskYmd Then
                                If Print_MeisaiTokskGokei() < 0 Then GoTo PRGEND
                            End If
                            If m_Joken.tokuisakiBetu Then
                                If MakeNewPage() < 0 Then GoTo PRGEND
                            End If

                            '請求の得意先(新規現在)の上段項目の明細
                            If Print_MeisaiTokskTop() < 0 Then GoTo PRGEND
                        End If
                    End If

                    ' Slips marked Uriage print sales lines; every other DATA_KBN prints payment
                    ' lines.
                    If CInt(m_SeiqNow.drDen(j)("DATA_KBN")) = enmDataKbn.Uriage Then
                        If Print_OneDenpyo_Uri() < 0 Then GoTo PRGEND
                    Else
                        If Print_OneDenpyo_Nyk() < 0 Then GoTo PRGEND
                    End If

                Next j

                ' The loop prints a subtotal only when the customer changes, so the last
                ' customer's subtotal is printed here.
                If m_SeiqNow.koAri And m_Joken.koSort = enmKoSort.TokskYmd Then
                    If Print_MeisaiTokskGokei() < 0 Then GoTo PRGEND
                End If

                ' Totals per tax rate are rebuilt from all of this destination's SeqUriage lines,
                ' skipping rows with a blank KAZEI_CD.
                If m_Joken.injiKubunKisai Then
                    Dim drs As DataRow() = m_dsSeq.Tables("SeqUriage").Select("SEQSK_CD = '" & CStr(m_drSeqsk("SEQSK_CD")) & "'", "DEN_YMD, DEN_NO, LINE_NO")
                    For j = 0 To drs.Length - 1
                        Dim dr As DataRow = drs(j)
                        If Trim(CStr(dr("KAZEI_CD"))) <> "" Then
                            AddToTotalByZeirit(CStr(dr("KAZEI_CD")), CStr(dr("KAZEI_RM")), CInt(dr("ZEIRIT")), CDec(dr("KIN")), CDec(dr("ZEIOFF")), CDec(dr("IKKATUZEI")))
                        End If
                    Next j

                    Print_ZeiritGokei()
                Else
                    If m_Joken.injiUriGokei Then
                        Print_MeisaiUriGokei()
                    End If
                End If
                ' Closes the page for this destination before returning success.
                .Page.End()
            End With
            Print_OneSeqsk = 0

PRGEND:
        Catch ex As Exception
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            strMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Function

    '**************************************************
    '*  請求書(１伝票分)印字
    '==================================================
    '*  Arg         :None
    '==================================================
    '*  Returns     :0=OK, Else=Error
    '==================================================
    '**************************************************
    Private Function Print_OneDenpyo_Uri() As Integer
        Dim strMsg As String = ""
        Dim drs As DataRow()

        Print_OneDenpyo_Uri = -255

        Try
            ' Selects this slip's lines by DATA_NO in LINE_NO order.
            drs = m_dsSeq.Tables("SeqUriage").Select("DATA_NO = " & CStr(m_SeiqNow.denDataNo) & "", "LINE_NO ASC")
            For idx As Integer = 0 To drs.Length - 1
                ' A count of 1 marks a page that has just started; MakeNewPage runs only when the
                ' count equals 30.
                If m_SeiqNow.meisaiCnt <> 1 Then
                    If m_SeiqNow.meisaiCnt = 30 Then
                        If MakeNewPage() < 0 Then GoTo PRGEND
                    End If
                End If

                ' Lines whose LINE_NO is at or above FK01.gunyTAX_LAST_LINE_NO are printed by the
                ' tax-line routine instead of as normal lines.
                If CInt(drs(idx)("LINE_NO")) >= FK01.gunyTAX_LAST_LINE_NO Then      'ひとつの請求先に前からの伝票に付け互いされたマーク付きの行があるとき
                    If Print_MeisaiUriTax(drs(idx)) < 0 Then GoTo PRGEND
                Else
                    If Print_MeisaiUriNormal(drs(idx)) < 0 Then GoTo PRGEND
                End If

                ' Every line, tax lines included, adds to both the customer totals and the
                ' destination totals. Example: ZEIOFF 1000 and IKKATUZEI 100 add 1000 to both Nuki
                ' totals and 100 to both Zei totals.
                m_SeiqNow.tokskKeiNuki += CDec(drs(idx)("ZEIOFF"))
                m_SeiqNow.tokskKeiZei += CDec(drs(idx)("IKKATUZEI"))
                m_SeiqNow.seqskKeiNuki += CDec(drs(idx)("ZEIOFF"))
                m_SeiqNow.seqskKeiZei += CDec(drs(idx)("IKKATUZEI"))

                m_SeiqNow.MeisaiCountUp()
            Next idx

            Print_OneDenpyo_Uri = 0

PRGEND:
        Catch ex As Exception
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            strMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Function

    '**************************************************
    '*  請求書(１伝票分)印字
    '==================================================
    '*  Arg         :None
    '==================================================
    '*  Returns     :0=OK, Else=Error
    '==================================================
    '**************************************************
    Private Function Print_OneDenpyo_Nyk() As Integer
        Dim strMsg As String = ""
        Dim drs As DataRow()

        Print_OneDenpyo_Nyk = -255

        Try
            ' Payment lines come from SeqNyukin and, unlike sales lines, add nothing to the
            ' running totals.
            drs = m_dsSeq.Tables("SeqNyukin").Select("DATA_NO = " & CStr(m_SeiqNow.denDataNo) & "", "LINE_NO ASC")
            For idx As Integer = 0 To drs.Length - 1
                If m_SeiqNow.meisaiCnt <> 1 Then
                    ' Uses the same 30-line page break as sales lines, so payments share the page
                    ' count.
                    If m_SeiqNow.meisaiCnt = 30 Then
                        If MakeNewPage() < 0 Then GoTo PRGEND
                    End If
                End If

                If Print_MeisaiNyukin(drs(idx)) < 0 Then GoTo PRGEND

                m_SeiqNow.MeisaiCountUp()
            Next idx

            Print_OneDenpyo_Nyk = 0

PRGEND:
        Catch ex As Exception
            Dim currentMethod As System.Reflection.MethodBase = New System.Diagnostics.StackTrace().GetFrame(0).GetMethod()
            strMsg = ex.Message & vbCrLf & vbCrLf & currentMethod.ReflectedType.ToString & vbCrLf & currentMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Function


End Class
