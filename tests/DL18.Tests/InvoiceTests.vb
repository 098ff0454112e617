Imports System.IO
Imports ClosedXML.Excel
Imports NUnit.Framework

''' <summary>
''' DL18 請求書: FRM_DL18_001, MDL_DL18_001 and FK26 as FkHb_DL18.exe joins them, in company "T18", closing 2024/05/31.
''' A1 bills alone (sales of three tax classes, a tax line, a payment), G1 and G2 share deposit group G, F1 is abroad.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class InvoiceTests

    ''' <summary>
    ''' Every seeded row uses this company code, and Clean deletes by it.
    ''' </summary>
    Private Const C_KAI As String = "T18"
    Private Shared ReadOnly C_TABLES As String() = {"M02_KAISYA", "M24_KOZA", "M01_KAZEI_HD", "C06_DENKU", "M32_TOKSK", "LU10_SEIQ",
        "D11_URI_HD", "D12_URI_BD", "D71_NYUKN_HD", "D72_NYUKN_BD", "C14_ACTIVE_PG", "C16_OPERATION_LOG"}

    Private m_cn As Com01
    ''' <summary>
    ''' This is the main form, shown in SetUp and used by all the helpers. The Syosai test replaces
    ''' it with a new instance.
    ''' </summary>
    Private m_frm As FRM_DL18_001
    Private m_dir As String
    ''' <summary>
    ''' The "Test Printer" entry points here, and Printed lists its workbooks.
    ''' </summary>
    Private m_printDir As String

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "0001"
        gstrTanmatu = "T18"
        gstrPgID = "DL18"
        gstrPgNm = "請求書"
        m_dir = Path.Combine(Path.GetTempPath(), "dl18_" & Guid.NewGuid().ToString("N"))
        m_printDir = Path.Combine(m_dir, "Print")
        Directory.CreateDirectory(m_printDir)
        gstrXlsDirNm = Path.Combine(TestContext.CurrentContext.TestDirectory, "Xls")
        gstrMyTmpDirNm = m_dir
        gstrMyPgIniFullPath = Path.Combine(m_dir, "FkHb_DL18.ini")
        ' 999 is also the LINE_NO of the tax-adjustment line seeded for slip 902.
        gunyTAX_LAST_LINE_NO = 999
        ' "ZEI" is the HIN_CD given to the seeded tax lines.
        gunyZEI_CD = "ZEI"
        gKetaSUR_SYOSU_DISP = 0
        gKetaTANKA_SYOSU_DISP = 2
        ' The CSV setting is on. The first search test expects F9, the CSV button, to be enabled.
        gunySEIQ_CSV = genmSiyoKbn.SiyoOn
        ' The printer name maps to the print folder. The Syosai test expects "Test Printer" to be
        ' saved as PrinterNm_Sei.
        File.WriteAllText(Path.Combine(m_dir, "Printers.ini"), "[Printers]" & vbLf & "Test Printer=" & m_printDir & vbLf)
        Global.Printers.PrinterSpool.SettingFile = Path.Combine(m_dir, "Printers.ini")
        Global.Printers.PrinterSpool.Reload()
        Clean()

        Ins("M02_KAISYA", "KAISYA_NM", "試験商事株式会社", "KAISYA_KM", "ｼｹﾝｼｮｳｼﾞ", "TELNO", "03-1111-2222")
        ' With KOZA_SYU 2, the invoice prints "ゆうちょ銀行 普通 7654321" and the CSV gives 口座種別 "普通".
        Ins("M24_KOZA", "KOZA_CD", "K1", "KOZA_NM", "ゆうちょ銀行", "KOZA_SYU", 2, "KOZA_NO", "7654321", "KANAMEIGI", "ｼｹﾝｼｮｳｼﾞ")
        ' Tax classes 10, A3 and A9 appear on the invoice as (課税 10%), (軽減 8%) and (非課税).
        Ins("M01_KAZEI_HD", "KAZEI", "10", "KAZEI_RM", "課税")
        Ins("M01_KAZEI_HD", "KAZEI", "A3", "KAZEI_RM", "軽減")
        Ins("M01_KAZEI_HD", "KAZEI", "A9", "KAZEI_RM", "非課税")
        Ins("C06_DENKU", "DENKU_CD", "510", "DENKU_RM", "掛売上")
        Ins("C06_DENKU", "DENKU_CD", "710", "DENKU_RM", "入金")
        ' A1 bills alone, G1 and G2 share deposit group "G", and F1 has no account and GAIKOKU_FL
        ' 1. F1's invoice comes out as the "Billing Statement" sheet.
        Toksk("A1", "エー商店", "", "K1", 0)
        Toksk("G1", "ジー本店", "G", "K1", 0)
        Toksk("G2", "ジー支店", "G", "K1", 0)
        Toksk("F1", "Foreign Ltd.", "", "", 1)
        ' A1's earlier closing row is already flagged 1. SeiqFl reads only the current closing
        ' key, so this row never appears there.
        Seiq("A1", "20240499", 0, 0, 0, 3300, 300, 3300, 1)
        ' Carried 300 = 3300 previous − 3000 paid. This balance 2240 = 300 + 1940 sales. The CSV's
        ' taxless sales 1800 = 1940 − 140 tax.
        Seiq("A1", "20240599", 3300, 3000, 300, 1940, 140, 2240, 0)
        Seiq("F1", "20240599", 0, 0, 0, 100, 0, 100, 0)
        Seiq("G1", "20240599", 0, 0, 0, 2200, 200, 2200, 0)
        ' G2 carries 500, so 500 + 3300 = 3800. The group total sheet shows 2200 + 3800 = 6000.
        Seiq("G2", "20240599", 500, 0, 500, 3300, 300, 3800, 0)
        ' Each array is {tax class, rate, name, net, tax}. Slip 901 belongs to the earlier closing
        ' and is absent from the current preview.
        Uri(1, "A1", "2024/04/25", 901, "20240499", {"10", 10, "鉛筆", 3000, 300})
        ' Slip 902 nets 1000 + 500 + 300 = 1800, with tax 100 + 40 + 0 = 140, which matches A1's
        ' current row.
        Uri(2, "A1", "2024/05/10", 902, "20240599", {"10", 10, "ノート", 1000, 100}, {"A3", 8, "お茶", 500, 40}, {"A9", 0, "切手", 300, 0})
        Uri(3, "G1", "2024/05/12", 903, "20240599", {"10", 10, "消しゴム", 2000, 200})
        Uri(4, "G2", "2024/05/13", 904, "20240599", {"10", 10, "定規", 3000, 300})
        Uri(5, "F1", "2024/05/14", 905, "20240599", {"A9", 0, "Sample", 100, 0})
        ' The fourth line of slip 902 is a zero tax-adjustment line. The preview and the invoice
        ' list it as 消費税調整 0, but the CSV leaves it out.
        Ins("D12_URI_BD", "DATA_NO", 2, "MEI_SEQ", 4, "LINE_NO", 999, "DENKU_CD", "510", "HIN_CD", "ZEI", "HIN_NM1", "消費税調整", "KIN", 0)
        ' The preview lists only payment 802, so this earlier payment falls outside the invoice
        ' period.
        Nyukin(11, "A1", "2024/04/20", 801, 1000)        '前回の締日より前
        ' This 3000 is the NYU_KIN of A1's current closing row.
        Nyukin(12, "A1", "2024/05/15", 802, 3000)

        m_frm = New FRM_DL18_001
        m_frm.Show()
        ' DoEvents lets the form finish loading before any test clicks its buttons.
        Application.DoEvents()
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Every other open form, such as the FK26 preview, is disposed first. ToList takes a
        ' snapshot, because disposing changes OpenForms.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f IsNot m_frm Then f.Dispose()
        Next
        m_frm.Dispose()
        Clean()
        m_cn.Close()
        ' The printer file is reset to the Printers.ini beside the test binaries, not to a value
        ' saved in SetUp.
        Global.Printers.PrinterSpool.SettingFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Printers.ini")
        Global.Printers.PrinterSpool.Reload()
        Directory.Delete(m_dir, True)
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    ''' <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of the company with the values that follow each name.</summary>
    Private Sub Ins(ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        Dim cols As New List(Of String) From {"KAISYA_CD"}
        Dim vals As New List(Of Object) From {C_KAI}
        Dim ps As New List(Of String) From {"@P1"}
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            cols.Add(CStr(PI_NameVal(i)))
            vals.Add(PI_NameVal(i + 1))
            ps.Add("@P" & vals.Count)
        Next
        Assert.That(m_cn.RunSql("INSERT INTO " & PI_Table & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", ps) & ")", 0, vals.ToArray),
                    [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Table)
    End Sub

    Private Sub Toksk(ByVal PI_Cd As String, ByVal PI_Nm As String, ByVal PI_Grp As String, ByVal PI_Koza As String, ByVal PI_Gaikoku As Integer)
        ' SEQSK_CD equals the party's own code, so each party bills itself. TAX_PROC_FL defaults
        ' to 1, and one test changes G2 to 2.
        Ins("M32_TOKSK", "TOKSK_CD", PI_Cd, "TOKSK_NM1", PI_Nm, "KEISYO_NM", "御中", "SEQSK_CD", PI_Cd, "NYUKIN_GRP_KBN", PI_Grp,
            "KOZA_CD", PI_Koza, "GAIKOKU_FL", PI_Gaikoku, "TAX_PROC_FL", 1)
    End Sub

    Private Sub Seiq(ByVal PI_Cd As String, ByVal PI_Sime As String, ByVal PI_Zenzan As Decimal, ByVal PI_Nyu As Decimal, ByVal PI_Kurikosi As Decimal,
                     ByVal PI_Uri As Decimal, ByVal PI_Zei As Decimal, ByVal PI_Konzan As Decimal, ByVal PI_SeiqFl As Integer)
        Ins("LU10_SEIQ", "SEQSK_CD", PI_Cd, "SIME_YMD", PI_Sime, "ZENZAN", PI_Zenzan, "NYU_KIN", PI_Nyu, "KURIKOSI", PI_Kurikosi,
            "URI_KIN", PI_Uri, "IKKATUZEI", PI_Zei, "KONZAN", PI_Konzan, "SEIQ_FL", PI_SeiqFl)
    End Sub

    ''' <summary>A posted credit sale of the billing party closed on PI_Sime; each line {課税区分, 税率, 品名, 税抜金額, 消費税}.</summary>
    Private Sub Uri(ByVal PI_DataNo As Integer, ByVal PI_Cd As String, ByVal PI_Ymd As String, ByVal PI_DenNo As Integer, ByVal PI_Sime As String,
                    ByVal ParamArray PI_Lines()() As Object)
        Ins("D11_URI_HD", "DATA_NO", PI_DataNo, "DEN_YMD", PI_Ymd, "DEN_NO", PI_DenNo, "SEQSK_CD", PI_Cd, "TOKSK_CD", PI_Cd, "TOKSK_NM1", PI_Cd & "様",
            "SIME_YMD", PI_Sime, "KEIJO_FL", 1)
        For i As Integer = 0 To PI_Lines.Length - 1
            Dim l() As Object = PI_Lines(i)
            ' The quantity is 1, so TANKA, KIN and ZEIOFF all take the net l(3), and ZEI and
            ' IKKATUZEI take the tax l(4). MEI_SEQ and LINE_NO are 1-based from the array index.
            Ins("D12_URI_BD", "DATA_NO", PI_DataNo, "MEI_SEQ", i + 1, "LINE_NO", i + 1, "DENKU_CD", "510", "HIN_CD", "H" & (i + 1), "HIN_NM1", l(2),
                "KAZEI_CD", l(0), "ZEIRIT", l(1), "SUR", 1, "TANI_NM", "個", "TANKA", l(3), "KIN", l(3), "ZEIOFF", l(3), "ZEI", l(4), "IKKATUZEI", l(4))
        Next
    End Sub

    Private Sub Nyukin(ByVal PI_DataNo As Integer, ByVal PI_Cd As String, ByVal PI_Ymd As String, ByVal PI_DenNo As Integer, ByVal PI_Kin As Decimal)
        Ins("D71_NYUKN_HD", "DATA_NO", PI_DataNo, "DEN_YMD", PI_Ymd, "DEN_NO", PI_DenNo, "TOKSK_CD", PI_Cd, "SEQSK_CD", PI_Cd)
        ' Each payment has one line with DENKU 710 and account K1. The invoice prints it as "入金
        ' ゆうちょ銀行".
        Ins("D72_NYUKN_BD", "DATA_NO", PI_DataNo, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "710", "KOZA_CD", "K1", "KIN", PI_Kin)
    End Sub

    Private Function SeiqFl() As String
        Dim ds As New DataSet
        m_cn.ExecuteAdapter("SELECT SEQSK_CD, SEIQ_FL FROM LU10_SEIQ WHERE KAISYA_CD = @P1 AND SIME_YMD = '20240599' ORDER BY SEQSK_CD", ds, "", C_KAI)
        ' Rows are joined as "code=flag" in code order, for example "A1=0 F1=0 G1=0 G2=0".
        Return String.Join(" ", ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)) & "=" & CStr(r(1))))
    End Function

    ''' <summary>検索 on the closing date; the messages that it shows.</summary>
    Private Function Search(Optional ByVal PI_Radio As RadioButton = Nothing) As List(Of String)
        ' The closing date is typed in again on every call. An optional radio button is chosen
        ' before the click.
        m_frm.txtSimeDate.Text = "2024/05/31"
        If PI_Radio IsNot Nothing Then PI_Radio.Checked = True
        ' The catcher is started before the click, so its timer closes each modal message box and
        ' records its text, and PerformClick can return.
        Using c As New FormCatcher
            m_frm.btnSearch.PerformClick()
            Return c.Messages
        End Using
    End Function

    Private Function GridCodes() As String()
        With m_frm.spdBody_Sheet1
            ' Column 0 holds the party code and column 9 the issue status, which gives entries
            ' like "A1:未発行".
            Return Enumerable.Range(0, .RowCount).Select(Function(i) .Cells(i, 0).Text & ":" & .Cells(i, 9).Text).ToArray
        End With
    End Function

    ''' <summary>Only the list rows of these billing parties selected.</summary>
    Private Sub SelectOnly(ByVal ParamArray PI_Cds() As String)
        ' All-cancel clears the search's own selection first. Then each wanted row is selected
        ' across 11 columns from column 0.
        m_frm.btnAllCancel.PerformClick()
        With m_frm.spdBody_Sheet1
            For i As Integer = 0 To .RowCount - 1
                If PI_Cds.Contains(.Cells(i, 0).Text) Then .AddSelection(i, 0, 1, 11)
            Next
        End With
    End Sub

    ''' <summary>F10 without preview; the messages that it shows.</summary>
    Private Function Print() As List(Of String)
        m_frm.chkPreview.Checked = False
        Using c As New FormCatcher
            m_frm.btnF10.PerformClick()
            Return c.Messages
        End Using
    End Function

    Private Function Printed(ByVal PI_Title As String) As String()
        ' The pattern needs an underscore right after the title, so "請求書" does not match the "請求書
        ' 控_" copy files.
        Return Directory.GetFiles(m_printDir, PI_Title & "_*.xlsx")
    End Function

    Private Shared Function Text(ByVal PI_ws As IXLWorksheet, ByVal PI_Row As Integer, ByVal PI_Col As String) As String
        ' The formatted string gives displayed text, such as "1,000" rather than 1000.
        Return PI_ws.Cell(PI_Row, PI_Col).GetFormattedString()
    End Function

    <Test>
    Public Sub Search_ListsTheUnissuedInvoicesOfTheClosingDate()
        Assert.That(Search(), [Is].Empty)
        Assert.That(GridCodes(), [Is].EqualTo({"A1:未発行", "F1:未発行", "G1:未発行", "G2:未発行"}))
        ' Row 0 is A1, and column 8 holds its this-time balance of 2240.
        Assert.That(m_frm.spdBody_Sheet1.Cells(0, 8).Value, [Is].EqualTo(2240D))
        Assert.That(m_frm.btnF10.Enabled AndAlso m_frm.btnF9.Enabled AndAlso m_frm.btnF6.Enabled, [Is].True)
        ' The selection ranges add up to 4 rows, one for each unissued party.
        Assert.That(m_frm.spdBody_Sheet1.GetSelections().Sum(Function(s) s.RowCount), [Is].EqualTo(4))     '未発行は全て選ぶ
    End Sub

    <Test>
    Public Sub Search_IssuedOnly_NoneOnThisDateGivesTheZeroMessage_AndTheWrongOutputIsRefused()
        Assert.That(Search(m_frm.rdoHakkoAlready), [Is].EqualTo({"集計結果は０件でした。"}))
        m_frm.chkInsatuOn_Sei.Checked = False
        m_frm.chkInsatuOn_Hikae.Checked = False
        ' Once the original and the copy are both unchecked, the search refuses with this message
        ' before it lists anything.
        Assert.That(Search(m_frm.rdoHakkoAll)(0), Does.StartWith("出力チェックは正、控のどちらか"))
    End Sub

    <Test>
    Public Sub Preview_ShowsTheSalesAndPaymentsOfTheInvoicesPeriod()
        Search()
        SelectOnly("A1")
        m_frm.btnF6.PerformClick()
        ' Single also checks that exactly one FK26 window opened.
        Dim frm As FRM_FK26_SEIQ = Application.OpenForms.OfType(Of FRM_FK26_SEIQ).Single
        ' Each grid row is turned into date, name and amount, from columns 0, 4 and 8.
        Dim lines = frm.dgvMeisai.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value) & " " & CStr(r.Cells(4).Value) & " " & CStr(r.Cells(8).Value)).ToArray
        Assert.That(lines, [Is].EqualTo({"2024/05/10 ノート 1,000", "2024/05/10 お茶 500", "2024/05/10 切手 300", "2024/05/10 消費税調整 0",
                                        "2024/05/15 ゆうちょ銀行 3,000"}))
        Assert.That(frm.lblKingaku.Text, Does.Contain("今回請求額 2,240"))
    End Sub

    <Test>
    Public Sub Print_WritesTheOriginalAndTheCopyAndMarksTheInvoiceIssued()
        Search()
        SelectOnly("A1")
        Assert.That(Print(), [Is].Empty)
        Assert.That(SeiqFl(), [Is].EqualTo("A1=1 F1=0 G1=0 G2=0"))
        Assert.That(Printed("請求書 控").Length, [Is].EqualTo(1))
        Using wb As New XLWorkbook(Printed("請求書").Single)
            Dim ws As IXLWorksheet = wb.Worksheet("請求書")
            Assert.That(Text(ws, 6, "A"), [Is].EqualTo("エー商店"))
            Assert.That(Text(ws, 8, "B"), [Is].EqualTo("A1"))
            Assert.That({Text(ws, 10, "C"), Text(ws, 10, "D"), Text(ws, 10, "G"), Text(ws, 10, "H"), Text(ws, 10, "I")},
                        [Is].EqualTo({"3,300", "3,000", "1,940", "140", "2,240"}))
            Assert.That(Text(ws, 4, "I"), [Is].EqualTo("試験商事株式会社"))
            Assert.That(Text(ws, 72, "C"), [Is].EqualTo("ゆうちょ銀行 普通 7654321"))
            '明細: 1 明細 2 行。日付・伝票NO は伝票の最初の行だけ、消費税の行、入金
            Assert.That({Text(ws, 13, "A"), Text(ws, 13, "C"), Text(ws, 13, "E"), Text(ws, 13, "I"), Text(ws, 13, "J")},
                        [Is].EqualTo({"05.10", "902", "ノート", "1,000", "(課税 10%)"}))
            Assert.That({Text(ws, 15, "A"), Text(ws, 15, "E"), Text(ws, 15, "J")}, [Is].EqualTo({"", "お茶", "(軽減 8%)"}))
            Assert.That({Text(ws, 17, "E"), Text(ws, 17, "J")}, [Is].EqualTo({"切手", "(非課税)"}))
            Assert.That({Text(ws, 19, "E"), Text(ws, 19, "I")}, [Is].EqualTo({"消費税調整", "0"}))
            Assert.That({Text(ws, 21, "A"), Text(ws, 21, "C"), Text(ws, 21, "E"), Text(ws, 21, "I")}, [Is].EqualTo({"05.15", "802", "入金 ゆうちょ銀行", "3,000"}))
            '税率ごとの合計 (税率の高い順)
            Dim totals = Enumerable.Range(0, 6).Select(Function(i) Text(ws, 23 + i * 2, "L") & "=" & Text(ws, 23 + i * 2, "I")).ToArray
            Assert.That(totals, [Is].EqualTo({"課税 10%対象=1,000", "消費税(10%)=100", "軽減 8%対象=500", "消費税(8%)=40", "非課税対象=300", "="}))
            ' No cell text starting with "**" is left on the sheet.
            Assert.That(ws.CellsUsed().Where(Function(c) c.GetString().StartsWith("**")), [Is].Empty)
        End Using
        Using wb As New XLWorkbook(Printed("請求書 控").Single)
            Assert.That(Text(wb.Worksheet("請求書_控"), 1, "E"), [Is].EqualTo("御請求書（控）"))
        End Using
    End Sub

    <Test>
    Public Sub Print_DepositGroupGetsATotalInvoiceBeforeItsInvoices_ForeignPartyABillingStatement()
        Search()
        SelectOnly("F1", "G1", "G2")
        m_frm.chkGokeiSeiqsyo.Checked = True
        Assert.That(Print(), [Is].Empty)
        Using wb As New XLWorkbook(Printed("請求書").Single)
            ' The foreign party's statement comes first, then group G's total before G1's and G2's
            ' own invoices.
            Assert.That(wb.Worksheets.Select(Function(w) w.Name), [Is].EqualTo({"Billing Statement", "合計請求書", "請求書", "請求書 (2)"}))
            Dim ws As IXLWorksheet = wb.Worksheet("合計請求書")
            Assert.That(Text(ws, 3, "C"), [Is].EqualTo("G"))
            Assert.That({Text(ws, 12, "A"), Text(ws, 12, "B"), Text(ws, 12, "I"), Text(ws, 15, "A"), Text(ws, 15, "C"), Text(ws, 15, "I")},
                        [Is].EqualTo({"G1", "ジー本店", "2,200", "G2", "500", "3,800"}))
            ' 2200 from G1 plus 3800 from G2 gives 6000.
            Assert.That(Text(ws, 10, "I"), [Is].EqualTo("6,000"))      'グループの今回御請求額
            Assert.That(Text(wb.Worksheet("請求書 (2)"), 8, "B"), [Is].EqualTo("G2"))
        End Using
        Using wb As New XLWorkbook(Printed("請求書 控").Single)
            Assert.That(wb.Worksheets.First.Name, [Is].EqualTo("請求書_控"))
        End Using
        Assert.That(SeiqFl(), [Is].EqualTo("A1=0 F1=1 G1=1 G2=1"))
    End Sub

    <Test>
    Public Sub Print_DepositGroupTotal_ShowsEachPartysTaxAsItsOwnTaxSettingSays()
        ' Only G2's tax setting is changed. Its tax then shows as "(300)", while G1 keeps "200".
        m_cn.RunSql("UPDATE M32_TOKSK SET TAX_PROC_FL = 2 WHERE KAISYA_CD = @P1 AND TOKSK_CD = 'G2'", 0, C_KAI)
        Search()
        SelectOnly("G1", "G2")
        m_frm.chkGokeiSeiqsyo.Checked = True
        m_frm.chkInsatuOn_Hikae.Checked = False
        Assert.That(Print(), [Is].Empty)
        Using wb As New XLWorkbook(Printed("請求書").Single)
            Dim ws As IXLWorksheet = wb.Worksheet("合計請求書")
            Assert.That({Text(ws, 12, "H"), Text(ws, 15, "H")}, [Is].EqualTo({"200", "(300)"}))
        End Using
    End Sub

    <Test>
    Public Sub Print_ThirtiethLineStartsTheNextPageWithItsHeading()
        Dim lines As New List(Of Object())
        For i As Integer = 1 To 32
            ' Thirty-two lines of 100 + 10 go onto one extra slip for A1.
            lines.Add(New Object() {"10", 10, "品" & i, 100, 10})
        Next
        Uri(6, "A1", "2024/05/21", 906, "20240599", lines.ToArray)
        Search()
        SelectOnly("A1")
        m_frm.chkInsatuOn_Hikae.Checked = False
        Print()
        Using wb As New XLWorkbook(Printed("請求書").Single)
            Dim ws As IXLWorksheet = wb.Worksheet("請求書")
            'A1 の明細: 伝票 902 の 4 行と入金の 1 行のあと、伝票 906 の 29 - 5 = 24 行目までが 1 ページ目
            Assert.That(Text(ws, 13 + 28 * 2, "E"), [Is].EqualTo("品24"))
            ' Page 2 repeats page 1's rows 81 rows lower. The name moves from row 6 to 87, the
            ' page number to row 82, and the first detail to row 94.
            Assert.That(Text(ws, 81 + 6, "A"), [Is].EqualTo("エー商店"))         '2 ページ目の見出し
            Assert.That(Text(ws, 81 + 1, "M"), [Is].EqualTo("2"))
            Assert.That({Text(ws, 81 + 13, "A"), Text(ws, 81 + 13, "C"), Text(ws, 81 + 13, "E")}, [Is].EqualTo({"05.21", "906", "品25"}))
        End Using
        Assert.That(Printed("請求書 控"), [Is].Empty)
    End Sub

    <Test>
    Public Sub Print_ASlipsTaxLinePrintsTheTaxItHolds()
        ' This slip line carries no tax itself, so the 100 can only come from the tax line added
        ' next.
        Uri(6, "A1", "2024/05/21", 906, "20240599", {"10", 10, "鉛筆", 1000, 0})
        Ins("D12_URI_BD", "DATA_NO", 6, "MEI_SEQ", 2, "LINE_NO", 999, "DENKU_CD", "961", "HIN_CD", "ZEI", "HIN_NM1", "消費税",
            "KAZEI_CD", "10", "ZEIRIT", 10, "KIN", 0, "IKKATUZEI", 100)     'D11 の伝票毎外税: 伝票の税は消費税行の一括税に
        Search()
        SelectOnly("A1")
        m_frm.chkInsatuOn_Hikae.Checked = False
        Print()
        Using wb As New XLWorkbook(Printed("請求書").Single)
            Dim ws As IXLWorksheet = wb.Worksheet("請求書")
            ' Slip 902's four lines take rows 13 to 19 and the payment takes 21. Slip 906's item
            ' is on 23, so its tax line is on row 25.
            Assert.That({Text(ws, 25, "E"), Text(ws, 25, "I")}, [Is].EqualTo({"消費税", "100"}))
        End Using
    End Sub

    <Test>
    Public Sub Print_CopyOnly_LeavesTheInvoiceUnissued()
        Search()
        SelectOnly("A1")
        m_frm.chkInsatuOn_Sei.Checked = False
        Assert.That(Print(), [Is].Empty)
        ' Only one file is written in total: the copy.
        Assert.That(Printed("請求書").Length + Printed("請求書 控").Length, [Is].EqualTo(1))
        Assert.That(SeiqFl(), [Is].EqualTo("A1=0 F1=0 G1=0 G2=0"))
    End Sub

    <Test>
    Public Sub Print_WithoutTheDesignFileOrASelection_SaysSoAndPrintsNothing()
        Search()
        m_frm.btnAllCancel.PerformClick()
        Assert.That(Print(), [Is].EqualTo({"出力対象データが選択されていません　一覧から出力したいデータを選択してください"}))
        m_frm.btnAllChoose.PerformClick()
        ' The template name is set to a file that does not exist before the second print.
        m_frm.m_ExcelTemplateNm = "FkHb_ListFmtDL18_無い.xlsx"
        Assert.That(Print()(0), Does.StartWith("デザインファイルがありません"))
        ' Neither refused print left any file in the print folder.
        Assert.That(Directory.GetFiles(m_printDir), [Is].Empty)
        Assert.That(SeiqFl(), [Is].EqualTo("A1=0 F1=0 G1=0 G2=0"))
    End Sub

    <Test>
    Public Sub IssuedMark_AnInvoiceGoneMeanwhile_MarksNone()
        ' The function is called directly. It needs m_Joken reset with the closing date, and a
        ' print table naming A1 and a party X9 that has no invoice row.
        m_Joken.Initialize()
        m_Joken.SimeYmd = "20240531"
        m_dtPrintOn = New DataTable
        m_dtPrintOn.Columns.Add("SEQSK_CD")
        m_dtPrintOn.Rows.Add("A1")
        m_dtPrintOn.Rows.Add("X9")
        Dim msg As String = ""
        ' The call returns a negative value, msg names X9, and A1 stays 0. A1's mark is not kept
        ' when X9 fails.
        Assert.That(MDL_DL18_001.UpdateFl_SEIQ_FL(msg), [Is].LessThan(0))
        Assert.That(msg, Does.Contain("削除されています").And.Contain("X9"))
        Assert.That(SeiqFl(), [Is].EqualTo("A1=0 F1=0 G1=0 G2=0"))
    End Sub

    <Test>
    Public Sub Csv_OneRowASalesLineWithTheInvoiceAndItsTaxRateTotals()
        Search()
        SelectOnly("A1")
        Dim csv As String = Path.Combine(m_dir, "請求書.csv")
        ' The save dialog is passed to SaveAs, which types the target path in.
        Using c As New FormCatcher(Sub(f) SaveAs(f, csv))
            m_frm.btnF9.PerformClick()
            Assert.That(c.Messages, [Is].EqualTo({"CSV出力完了しました。"}))
        End Using
        ' The file is read with code page 932. Each line is stripped of its outer quotes and split
        ' on "," between quotes, so every field has to be quoted.
        Dim rows As String()() = File.ReadAllLines(csv, System.Text.Encoding.GetEncoding(932)).Select(Function(l) l.Trim(""""c).Split({""","""}, StringSplitOptions.None)).ToArray
        Dim head As List(Of String) = rows(0).ToList
        ' v(r, col) finds a cell by its header name, so the checks do not depend on column order.
        Dim v = Function(r As Integer, col As String) rows(r)(head.IndexOf(col))
        Assert.That(rows.Length, [Is].EqualTo(1 + 3))           '伝票 902 の行 (消費税品目コードの行は除く。入金は出さない)
        Assert.That(rows.Skip(1).Select(Function(r) r(head.IndexOf("品名1+2")).Trim).ToArray, [Is].EqualTo({"ノート", "お茶", "切手"}))
        ' 1800 is the net of slip 902's three lines, 1000 + 500 + 300.
        Assert.That({v(1, "請求先コード"), v(1, "前回請求残高"), v(1, "今回売上額(税抜)"), v(1, "請求締日")}, [Is].EqualTo({"A1", "3300", "1800", "20240531"}))
        ' 1100 = 1000 + 100 for the 10% class. No line has the plain 8% class, so its column is
        ' empty.
        Assert.That({v(1, "10%請求金額（税込）"), v(1, "軽減8%消費税額"), v(1, "非課税請求金額（税抜）"), v(1, "8%請求金額（税抜）")}, [Is].EqualTo({"1100", "40", "300", ""}))
        Assert.That({v(2, "軽減税率"), v(3, "税区分"), v(1, "請求金額"), v(1, "口座種別")}, [Is].EqualTo({"軽減", "非課税", "1100", "普通"}))
    End Sub

    <Test>
    Public Sub CsvAndPrint_AllChooseOverTheRowTheSearchSelected_GiveEachPartyOnce()
        Search(m_frm.rdoHakkoAll)       '検索が行 0 を選び、全て選択がそれに重なる
        m_frm.btnAllChoose.PerformClick()
        Dim csv As String = Path.Combine(m_dir, "請求書.csv")
        Using c As New FormCatcher(Sub(f) SaveAs(f, csv))
            m_frm.btnF9.PerformClick()
        End Using
        Dim rows As String()() = File.ReadAllLines(csv, System.Text.Encoding.GetEncoding(932)).Select(Function(l) l.Trim(""""c).Split({""","""}, StringSplitOptions.None)).ToArray
        Dim col As Integer = Array.IndexOf(rows(0), "請求先コード")
        ' Slip 902 has three lines, so the count is 3 and not 6, even though two selections
        ' overlap.
        Assert.That(rows.Skip(1).Count(Function(r) r(col) = "A1"), [Is].EqualTo(3))       '伝票 902 の 3 行を一度ずつ
        m_frm.chkInsatuOn_Hikae.Checked = False
        Print()
        Using wb As New XLWorkbook(Printed("請求書").Single)
            ' With A1 included, its invoice comes first and each party or group appears once.
            Assert.That(wb.Worksheets.Select(Function(w) w.Name), [Is].EqualTo({"請求書", "Billing Statement", "合計請求書", "請求書 (2)", "請求書 (3)"}))       'A1, F1, G (G1, G2) を一度ずつ
        End Using
    End Sub

    <Test>
    Public Sub ShiftClick_AfterASearch_ChoosesFromTheRowTheSearchMadeActive()
        Search(m_frm.rdoHakkoAll)
        ClickRow(m_frm.spdBody.ActiveSheet, 2, 8)   'Ctrl+click G1
        Search(m_frm.rdoHakkoAll)       '行 0 がアクティブ
        ClickRow(m_frm.spdBody.ActiveSheet, 1, 4)   'Shift+click F1: A1 と F1
        Print()
        ' Only the Shift-click range A1 to F1 is printed and marked. The earlier Ctrl-click on G1
        ' does not carry over past the new search.
        Assert.That(SeiqFl(), [Is].EqualTo("A1=1 F1=1 G1=0 G2=0"))
    End Sub

    <Test>
    Public Sub Syosai_SavesTheConditionsAndPrinters_ClosingSavesTheWindowAndPrintSettings()
        Search()
        Using c As New FormCatcher(Sub(f)
                                       ' The callback ignores every other form and waits until the
                                       ' detail dialog is visible. Then it sets the options and
                                       ' presses OK.
                                       Dim d = TryCast(f, FRM_DL18_002)
                                       If d Is Nothing OrElse Not d.Visible Then Return
                                       d.chkFuyoFukumu.Checked = True
                                       d.chkInjiHakkoYmd.Checked = False
                                       d.cboKoSort.SelectedIndex = 1
                                       d.btnOk.PerformClick()
                                   End Sub)
            m_frm.btnSyosai.PerformClick()
        End Using
        ' The saved conditions are checked in m_Joken right after OK.
        Assert.That(m_Joken.FuyoFukumu AndAlso Not m_Joken.injiHakkoYmd AndAlso m_Joken.koSort = enmKoSort.YmdToksk, [Is].True)
        Dim v As String = ""
        Com05.Com05_IniGet(gstrMyPgIniFullPath, "FRM_DL18_001", "PrinterNm_Sei", v)
        Assert.That(v, [Is].EqualTo("Test Printer"))
        '再検索: 今回請求額 0 の請求先も出す
        Seiq("Z0", "20240599", 0, 0, 0, 0, 0, 0, 0)
        Toksk("Z0", "ゼロ商店", "", "", 0)
        ' With FuyoFukumu now on, the search lists zero-balance party Z0 as well, and it sorts
        ' after A1 by code.
        Assert.That(Search(), [Is].Empty)
        Assert.That(GridCodes().First, [Is].EqualTo("A1:未発行"))
        Assert.That(GridCodes().Last, [Is].EqualTo("Z0:未発行"))

        m_frm.chkPreview.Checked = False
        m_frm.chkInsatuOn_Hikae.Checked = False
        ' Closing the form saves its check boxes. The new form then shows preview off, original on
        ' and copy off.
        m_frm.Close()
        m_frm = New FRM_DL18_001
        Assert.That({m_frm.chkPreview.Checked, m_frm.chkInsatuOn_Sei.Checked, m_frm.chkInsatuOn_Hikae.Checked}, [Is].EqualTo({False, True, False}))
        Assert.That(m_Joken.FuyoFukumu AndAlso Not m_Joken.injiHakkoYmd, [Is].True)
    End Sub

    ''' <summary>Types PI_Path into the CSV save dialog (Mono's file dialog form) and saves.</summary>
    Private Shared Sub SaveAs(ByVal PI_Form As Form, ByVal PI_Path As String)
        Dim ctls As New List(Of Control)
        ' This collects the form and all nested controls depth-first, so the combo and button can
        ' be found at any depth.
        Dim walk As Action(Of Control) = Sub(c)
                                             ctls.Add(c)
                                             For Each k As Control In c.Controls
                                                 walk(k)
                                             Next
                                         End Sub
        walk(PI_Form)
        ' The combo box is the one showing the default name "請求書.csv", and the button is labelled
        ' Save or 保存.
        Dim cbo As ComboBox = ctls.OfType(Of ComboBox).FirstOrDefault(Function(x) x.Text = "請求書.csv")
        Dim btn As Button = ctls.OfType(Of Button).FirstOrDefault(Function(x) x.Text = "Save" OrElse x.Text.Contains("保存"))
        ' If either is not found yet, nothing happens, and the next timer tick tries again.
        If cbo Is Nothing OrElse btn Is Nothing Then Return
        cbo.Text = PI_Path
        btn.PerformClick()
    End Sub

    ''' <summary>
    ''' Closes the message boxes shown while it lives (Mono's MessageBox is a modal form) and keeps their text;
    ''' hands every other open form to PI_Other (a dialog to fill in).
    ''' </summary>
    Private Class FormCatcher
        Implements IDisposable
        ''' <summary>
        ''' Each entry is the text of a message box, in the order the boxes were closed.
        ''' </summary>
        Public ReadOnly Messages As New List(Of String)
        Private ReadOnly m_other As Action(Of Form)
        ''' <summary>
        ''' The WinForms timer ticks on the UI thread every 50 ms, and it keeps ticking while a
        ''' modal box runs its own message loop.
        ''' </summary>
        Private WithEvents m_timer As New Timer With {.Interval = 50}

        Public Sub New(Optional ByVal PI_Other As Action(Of Form) = Nothing)
            m_other = PI_Other
            m_timer.Start()
        End Sub

        Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
            ' The snapshot is needed because closing a box changes OpenForms during the loop.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If f.GetType().Name = "MessageBoxForm" Then
                    ' The box text is read from the private field msgbox_text. If that field is
                    ' absent, the form caption is used instead.
                    Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    Messages.Add(If(fld Is Nothing, f.Text, CStr(fld.GetValue(f))))
                    f.Close()
                ElseIf m_other IsNot Nothing Then
                    ' Every other open form, including the main form, goes to m_other on every
                    ' tick. Callbacks therefore have to pick out their own dialog.
                    m_other(f)
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer ends the catching. Boxes shown after the Using block are left
            ' open.
            m_timer.Dispose()
        End Sub
    End Class

End Class
