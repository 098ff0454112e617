Imports System.IO
Imports System.Text
Imports NUnit.Framework

''' <summary>F21 弥生仕訳作成: the run of YayoiJournalExport.MakeSiwakeFile and the checks of FRM_F21_001, in company "TF".</summary>
<TestFixture>
Public Class YayoiJournalExportTests

    ''' <summary>
    ''' Company code written into every inserted row and used by Clean to delete them, so the tests
    ''' touch only this company's rows.
    ''' </summary>
    Private Const C_KAI As String = "TF"
    ''' <summary>
    ''' Tables emptied for the company before and after each test; they cover the masters Masters
    ''' fills and every slip, line and history table the tests insert into.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"C06_DENKU", "C81_YAYOI", "M32_TOKSK", "M42_SIRSK", "M28_BUKA", "M24_KOZA", "M52_HIN",
        "D11_URI_HD", "D12_URI_BD", "DR11_URI_HD_LOG", "DR12_URI_BD_LOG", "D71_NYUKN_HD", "D72_NYUKN_BD",
        "D31_SIR_HD", "D32_SIR_BD", "D81_SHA_HD", "D82_SHA_BD", "C14_ACTIVE_PG"}
    ''' <summary>
    ''' Maintenance timestamps with milliseconds; the red-black tests pick a history row by MNT_YMD
    ''' equal to one of these, so the three must stay distinct.
    ''' </summary>
    Private Shared ReadOnly MNT1 As New Date(2024, 4, 5, 10, 0, 0, 123)
    Private Shared ReadOnly MNT2 As New Date(2024, 4, 8, 9, 30, 0, 456)
    Private Shared ReadOnly MNT3 As New Date(2024, 4, 9, 15, 0, 0, 789)

    Private m_cn As Com01
    Private m_File As String

    <SetUp>
    Public Sub SetUp()
        m_cn = New Com01
        ' Opens the database from FkHanbai.udl beside the test assembly; the export reads the
        ' connection from gcnnMain and the company from gstrKaiCd, so both are set before any row
        ' is written.
        Assert.That(m_cn.OpenUdl(Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")), [Is].EqualTo(Com01Def.Com01Err.Ok))
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrKaiMei = "テスト商事"
        ' Red-black transfer is off by default; only the red-black tests switch it on.
        gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Tujyou
        ' Clean runs before Masters so rows left by a test that stopped early cannot clash with
        ' the masters inserted again.
        Clean()
        Masters()

        ' Default run: unposted slips of April 2024, all four kinds transferred per slip, nothing
        ' combined, the data number as summary and no comment; each test changes only what it
        ' checks.
        g_nOutKbn = YayoiJournalExport.genmOutKbn.Unposted
        VoucherDateFrom = "2024/04/01"
        VoucherDateTo = "2024/04/30"
        g_nUriTenkiKbn = YayoiJournalExport.genmTenkiKbn.Denpyo
        g_nNykTenkiKbn = YayoiJournalExport.genmTenkiKbn.Denpyo
        g_nSirTenkiKbn = YayoiJournalExport.genmTenkiKbn.Denpyo
        g_nShaTenkiKbn = YayoiJournalExport.genmTenkiKbn.Denpyo
        g_bUriFukugou = False : ReceiptCombined = False : PurchaseCombined = False : PaymentCombined = False
        CurrentSummaryField = YayoiJournalExport.genmTekiyou.DataNo
        g_sComment = ""
        ' A new file name per test under the temp folder, so a file left by another test can never
        ' be read as this run's output.
        m_File = Path.Combine(Path.GetTempPath(), "F21_" & Guid.NewGuid.ToString("N") & ".txt")
    End Sub

    <TearDown>
    Public Sub TearDown()
        Clean()
        m_cn.Close()
        ' Deleted only if present, since several tests expect the run to write no file.
        If File.Exists(m_File) Then File.Delete(m_File)
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
        ' Three further history tables are cleared as well, though C_TABLES does not list them.
        For Each t As String In New String() {"DR31_SIR_HD_LOG", "DR71_NYUKN_HD_LOG", "DR81_SHA_HD_LOG"}
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    ''' <summary>INSERT INTO PI_Table (KAISYA_CD, name1, name2 ...) of the company with the values that follow each name.</summary>
    Private Sub Ins(ByVal PI_Table As String, ByVal ParamArray PI_NameVal() As Object)
        ' Arguments come as name, value pairs; an odd count makes PI_NameVal(i + 1) run past the
        ' end. The company is always column one and @P1, so Ins("M28_BUKA", "BUKA_CD", "B01",
        ' "YAYOI_BMN", "営業部") gives three columns bound to @P1 to @P3.
        Dim cols As New List(Of String) From {"KAISYA_CD"}
        Dim vals As New List(Of Object) From {C_KAI}
        For i As Integer = 0 To PI_NameVal.Length - 1 Step 2
            cols.Add(CStr(PI_NameVal(i)))
            vals.Add(PI_NameVal(i + 1))
        Next
        Dim ps As New List(Of String)
        For i As Integer = 1 To cols.Count
            ps.Add("@P" & i)
        Next
        ' A failed insert stops the test with the table name as its message.
        Assert.That(m_cn.RunSql("INSERT INTO " & PI_Table & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", ps) & ")", 0, vals.ToArray),
                    [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Table)
    End Sub

    Private Sub Masters()
        ' Six slip kinds, each with SIWAKE_FL 1 and ZEIDEN_FL 0; the lump tax test adds its own
        ' kind with ZEIDEN_FL 1.
        For Each d As Object() In New Object()() {New Object() {"510", "掛売上", 0}, New Object() {"530", "返品", 0}, New Object() {"710", "入金", 0},
                                                 New Object() {"110", "仕入", 0}, New Object() {"114", "経費", 0}, New Object() {"810", "支払", 0}}
            Ins("C06_DENKU", "DENKU_CD", d(0), "DENKU_RM", d(1), "SIWAKE_FL", 1, "ZEIDEN_FL", d(2))
        Next
        ' The same account pairs are written for transfer kinds 1 to 4, so every transfer setting
        ' a test picks finds its accounts.
        For k As Integer = 1 To 4
            Ins("C81_YAYOI", "TENKI_KBN", k, "DENKU_CD", "510", "KARI_KMK", "売掛金", "KASI_KMK", "売上高")
            Ins("C81_YAYOI", "TENKI_KBN", k, "DENKU_CD", "530", "KARI_KMK", "売掛金", "KASI_KMK", "売上高")
            ' Receipts (debit) and payments (credit) carry two split accounts; in the first test
            ' the K01 account, KOZA_SYU 1, lands on 普通預金 and the K02 account, KOZA_SYU 2, on 当座預金.
            Ins("C81_YAYOI", "TENKI_KBN", k, "DENKU_CD", "710", "KARI_KMK", "現金", "KASI_KMK", "売掛金", "KARI_BUN_FL", 1, "KARI_BUN_KMK1", "当座預金", "KARI_BUN_KMK2", "普通預金")
            Ins("C81_YAYOI", "TENKI_KBN", k, "DENKU_CD", "110", "KARI_KMK", "仕入高", "KASI_KMK", "買掛金")
            Ins("C81_YAYOI", "TENKI_KBN", k, "DENKU_CD", "114", "KARI_KMK", "仕入高", "KASI_KMK", "買掛金")
            Ins("C81_YAYOI", "TENKI_KBN", k, "DENKU_CD", "810", "KARI_KMK", "買掛金", "KASI_KMK", "現金", "KASI_BUN_FL", 1, "KASI_BUN_KMK1", "当座預金", "KASI_BUN_KMK2", "普通預金")
        Next
        ' These sub-account, department and bank names are the ones that appear in the expected
        ' journal lines.
        Ins("M32_TOKSK", "TOKSK_CD", "T001", "YAYOI_HJO", "青山商店")
        Ins("M32_TOKSK", "TOKSK_CD", "T002", "YAYOI_HJO", "北川工業")
        Ins("M42_SIRSK", "SIRSK_CD", "S001", "YAYOI_HJO", "南部資材")
        Ins("M28_BUKA", "BUKA_CD", "B01", "YAYOI_BMN", "営業部")
        Ins("M24_KOZA", "KOZA_CD", "K01", "KOZA_SYU", 1, "YAYOI_HJO", "みずほ銀行")
        Ins("M24_KOZA", "KOZA_CD", "K02", "KOZA_SYU", 2, "YAYOI_HJO", "りそな銀行")
        ' H114 has its own debit account and sub-account, so the purchase line naming it is
        ' journaled to 消耗品費/事務用品 rather than the kind's 仕入高.
        Ins("M52_HIN", "HIN_CD", "H114", "YAYOI_KARI_KMK", "消耗品費", "YAYOI_KARI_HJO_FL", 1, "YAYOI_KARI_HJO", "事務用品")
    End Sub

    ''' <summary>A sales slip of one line (taxed at 10%); PI_Log also writes its history version (header and line) at PI_LogMnt.</summary>
    Private Sub Uri(ByVal PI_DataNo As Integer, ByVal PI_Ymd As String, ByVal PI_Tok As String, ByVal PI_Tenso As Integer, ByVal PI_Keijo As Integer,
                    ByVal PI_Mnt As Date, ByVal PI_Denku As String, ByVal PI_ZeiOff As Decimal)
        ' DEN_NO is the data number less 900, so data 1001 shows as slip 101 in the expected
        ' lines.
        Ins("D11_URI_HD", "DATA_NO", PI_DataNo, "DEN_NO", PI_DataNo - 900, "DEN_YMD", PI_Ymd, "TOKSK_CD", PI_Tok, "BUKA_CD", "B01", "TAX_PROC_FL", 1,
            "KEIJO_FL", PI_Keijo, "TENSO_FL", PI_Tenso, "MNT_YMD", PI_Mnt)
        ' KIN and ZEIOFF hold the tax-exclusive amount, ZEI and IKKATUZEI a tenth of it: 10000
        ' gives 1000 tax and an 11000 entry, and -1000 gives -100 and a -1100 entry.
        Ins("D12_URI_BD", "DATA_NO", PI_DataNo, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", PI_Denku, "KAZEI_CD", "10", "ZEIRIT", 10, "KIN", PI_ZeiOff, "ZEIOFF", PI_ZeiOff, "ZEI", PI_ZeiOff / 10, "IKKATUZEI", PI_ZeiOff / 10)
    End Sub

    Private Sub UriLog(ByVal PI_DataNo As Integer, ByVal PI_Ymd As String, ByVal PI_Tenso As Integer, ByVal PI_Keijo As Integer, ByVal PI_LogFl As Integer,
                       ByVal PI_Mnt As Date, ByVal PI_ZeiOff As Decimal)
        ' The history header always names customer T001; LOG_FL, TENSO_FL and MNT_YMD decide which
        ' version a red-black run treats as the transferred one.
        Ins("DR11_URI_HD_LOG", "DATA_NO", PI_DataNo, "DEN_NO", PI_DataNo - 900, "DEN_YMD", PI_Ymd, "TOKSK_CD", "T001", "BUKA_CD", "B01", "TAX_PROC_FL", 1,
            "KEIJO_FL", PI_Keijo, "TENSO_FL", PI_Tenso, "LOG_FL", PI_LogFl, "MNT_YMD", PI_Mnt)
        ' The history line carries the same MNT_YMD as its header.
        Ins("DR12_URI_BD_LOG", "DATA_NO", PI_DataNo, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "510", "KAZEI_CD", "10", "ZEIRIT", 10, "KIN", PI_ZeiOff, "ZEIOFF", PI_ZeiOff, "ZEI", PI_ZeiOff / 10, "IKKATUZEI", PI_ZeiOff / 10, "MNT_YMD", PI_Mnt)
    End Sub

    Private Function Run(ByRef PO_ErrMsg As String, Optional ByRef PO_Cnt As Integer = 0) As Integer
        ' Nothing goes as the first argument; the result is 0 on success, and the tests expect 15
        ' when nothing is left to output.
        Return YayoiJournalExport.MakeSiwakeFile(Nothing, m_File, PO_Cnt, PO_ErrMsg)
    End Function

    ''' <summary>The file's lines, each split into its fields without the quotes.</summary>
    Private Function ReadFile() As List(Of String())
        Dim res As New List(Of String())
        ' Read as code page 932 (Shift_JIS); splitting on commas and trimming quotes holds because
        ' no expected value contains a comma, and the quote test reads raw lines instead.
        For Each l As String In File.ReadAllLines(m_File, Encoding.GetEncoding(932))
            res.Add(Array.ConvertAll(l.Split(","c), Function(f) f.Trim(""""c)))
        Next
        Return res
    End Function

    ''' <summary>Columns 1, 2, 4, 5, 6, 9, 10, 11, 12, 15, 16 and 17 of a journal line: flag, slip no., date, debit account,
    ''' sub-account, amount, tax, credit account, sub-account, amount, tax, summary.</summary>
    Private Function Cols(ByVal PI_F() As String) As String
        ' Indexes are zero-based, so PI_F(0) is column 1 and PI_F(16) column 17.
        Return String.Join("|", PI_F(0), PI_F(1), PI_F(3), PI_F(4), PI_F(5), PI_F(8), PI_F(9), PI_F(10), PI_F(11), PI_F(14), PI_F(15), PI_F(16))
    End Function

    Private Function IntOf(ByVal PI_Sql As String, ByVal ParamArray PI_Params() As Object) As Integer
        Dim ds As New DataSet
        Assert.That(m_cn.ExecuteAdapter(PI_Sql, ds, "", PI_Params), [Is].EqualTo(Com01Def.Com01Err.Ok), PI_Sql)
        ' Returns the first cell of the first row; a failed query stops the test with the SQL as
        ' its message.
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    Private Function Tenso(ByVal PI_Table As String, ByVal PI_DataNo As Integer) As Integer
        Return IntOf("SELECT TENSO_FL FROM " & PI_Table & " WHERE KAISYA_CD = @P1 AND DATA_NO = @P2", C_KAI, PI_DataNo)
    End Function

    <Test>
    Public Sub Run_WritesTheHeaderAndALinePerEntryOfEachKind_AndMarksTheSlipsTransferred()
        ' One slip of each kind in April; the purchase slip has two lines, so five journal lines
        ' are expected after the header.
        Uri(1001, "2024/04/05", "T001", 0, 1, MNT1, "510", 10000)
        Ins("D71_NYUKN_HD", "DATA_NO", 7001, "DEN_NO", 701, "DEN_YMD", "2024/04/10", "TOKSK_CD", "T001", "BUKA_CD", "B01", "MNT_YMD", MNT1)
        Ins("D72_NYUKN_BD", "DATA_NO", 7001, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "710", "KOZA_CD", "K01", "KIN", 11000)
        Ins("D31_SIR_HD", "DATA_NO", 3001, "DEN_NO", 301, "DEN_YMD", "2024/04/03", "SIRSK_CD", "S001", "BUKA_CD", "B01", "KEIJO_FL", 1, "MNT_YMD", MNT1)
        Ins("D32_SIR_BD", "DATA_NO", 3001, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "110", "ZEIRIT", 10, "KIN", 6000, "ZEIOFF", 6000, "ZEI", 600)
        Ins("D32_SIR_BD", "DATA_NO", 3001, "MEI_SEQ", 2, "LINE_NO", 2, "DENKU_CD", "114", "HIN_CD", "H114", "ZEIRIT", 10, "KIN", 1000, "ZEIOFF", 1000, "ZEI", 100)
        Ins("D81_SHA_HD", "DATA_NO", 8001, "DEN_NO", 801, "DEN_YMD", "2024/04/20", "SIRSK_CD", "S001", "BUKA_CD", "B01", "MNT_YMD", MNT1)
        Ins("D82_SHA_BD", "DATA_NO", 8001, "MEI_SEQ", 1, "LINE_NO", 1, "DENKU_CD", "810", "KOZA_CD", "K02", "TEG_NO", "A123", "TEG_YMD", "2024/07/31", "KIN", 7700)
        g_sComment = "四月分"

        Dim strErr As String = "", nCnt As Integer
        Assert.That(Run(strErr, nCnt), [Is].EqualTo(0), strErr)
        ' The count is of journal lines written (five), not of slips (four).
        Assert.That(nCnt, [Is].EqualTo(5))

        Dim lines = ReadFile()
        Assert.That(lines.Count, [Is].EqualTo(6))
        Dim h = lines(0)
        ' The header has 11 fields; h(5) lists the conditions, ending with " 未" for an unposted
        ' run, the period and each kind's transfer setting, and begins with h(8) and h(9).
        Assert.That(h.Length, [Is].EqualTo(11))
        Assert.That(String.Join("|", h(0), h(1), h(2), h(3), h(4), h(6), h(7), h(10)), [Is].EqualTo("#1|1|ふくろう販売|1.01|テスト商事|2024/04/01|2024/04/30|四月分"))
        Assert.That(h(5), Does.EndWith(" 未 2024/04/01 2024/04/30 売上=伝票 入金=伝票 仕入=伝票 支払=伝票"))
        Assert.That(h(5), Does.StartWith(h(8) & " " & h(9)))
        For i As Integer = 1 To 5
            Assert.That(lines(i).Length, [Is].EqualTo(25), "line " & i)
        Next
        ' Sale 10000 at 10%: debit 11000 with tax 0, credit 11000 with its 1000 tax on the credit
        ' side; the department fills both sides, fields 7 and 13.
        Assert.That(Cols(lines(1)), [Is].EqualTo("2000|101|2024/04/05|売掛金|青山商店|11000|0|売上高||11000|1000|売上 No.101"))
        Assert.That(lines(1)(13), [Is].EqualTo("課税売上内10%"))
        Assert.That(lines(1)(6) & lines(1)(12), [Is].EqualTo("営業部営業部"))
        ' Receipt 11000 into the K01 account: debit 普通預金 with the bank as sub-account, credit 売掛金
        ' with the customer.
        Assert.That(Cols(lines(2)), [Is].EqualTo("2000|701|2024/04/10|普通預金|みずほ銀行|11000|0|売掛金|青山商店|11000|0|入金 No.701"))
        ' Purchase 6000 + 600 = 6600 with its tax on the debit side and the tax category in field
        ' 8.
        Assert.That(Cols(lines(3)), [Is].EqualTo("2000|301|2024/04/03|仕入高||6600|600|買掛金|南部資材|6600|0|仕入 No.301"))
        Assert.That(lines(3)(7), [Is].EqualTo("課対仕入内10%"))
        ' The slip's second line gets its own journal line under the product's account: 1000 + 100
        ' = 1100.
        Assert.That(Cols(lines(4)), [Is].EqualTo("2000|301|2024/04/03|消耗品費|事務用品|1100|100|買掛金|南部資材|1100|0|仕入 No.301"))
        Assert.That(Cols(lines(5)), [Is].EqualTo("2000|801|2024/04/20|買掛金|南部資材|7700|0|当座預金|りそな銀行|7700|0|支払 No.801"))
        ' The bill number and its due date follow in fields 18 and 19.
        Assert.That(lines(5)(17) & " " & lines(5)(18), [Is].EqualTo("A123 2024/07/31"))

        ' Every slip written is marked transferred, and the sale header's CNTER becomes 1.
        Assert.That({Tenso("D11_URI_HD", 1001), Tenso("D71_NYUKN_HD", 7001), Tenso("D31_SIR_HD", 3001), Tenso("D81_SHA_HD", 8001)}, [Is].All.EqualTo(1))
        Assert.That(IntOf("SELECT CNTER FROM D11_URI_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 1001", C_KAI), [Is].EqualTo(1))

        ' 転送済になったので次は出すものがない
        Assert.That(Run(strErr), [Is].EqualTo(15))
        ' The second run finds only transferred slips, so it returns 15 with this message.
        Assert.That(strErr, [Is].EqualTo("出力するデータがありません"))
    End Sub

    <Test>
    Public Sub SaleTaxedAtBilling_ItsTaxIsJournaledOnce_ByTheLumpTaxSlip()
        ' Kind 961 is a tax slip kind (ZEIDEN_FL 1) whose credit account is 仮受消費税.
        Ins("C06_DENKU", "DENKU_CD", "961", "DENKU_RM", "消費税", "SIWAKE_FL", 1, "ZEIDEN_FL", 1)
        Ins("C81_YAYOI", "TENKI_KBN", 1, "DENKU_CD", "961", "KARI_KMK", "売掛金", "KASI_KMK", "仮受消費税")
        '請求時外税の売上 (明細の消費税は一括税伝票が持つ) と、その一括税伝票
        For Each d As Object() In {New Object() {1001, 101, "2024/04/10", 1, "510", 10000, 1000, 0}, New Object() {1002, 999999999, "2024/04/30", 256, "961", 0, 0, 1000}}
            ' Both slips have TAX_PROC_FL 0; the sale's line has ZEI 1000 but IKKATUZEI 0, while
            ' the lump slip, on LINE_NO 256, has amount 0 and IKKATUZEI 1000.
            Ins("D11_URI_HD", "DATA_NO", d(0), "DEN_NO", d(1), "DEN_YMD", d(2), "TOKSK_CD", "T001", "BUKA_CD", "B01", "TAX_PROC_FL", 0, "KEIJO_FL", 1, "TENSO_FL", 0, "MNT_YMD", MNT1)
            Ins("D12_URI_BD", "DATA_NO", d(0), "MEI_SEQ", 1, "LINE_NO", d(3), "DENKU_CD", d(4), "KAZEI_CD", "10", "ZEIRIT", 10, "KIN", d(5), "ZEIOFF", d(5), "ZEI", d(6), "IKKATUZEI", d(7))
        Next

        Dim strErr As String = ""
        Assert.That(Run(strErr), [Is].EqualTo(0), strErr)
        ' The sale is written without tax, 10000 on both sides, and the 1000 tax appears once,
        ' from the lump slip; its nine-digit slip number shows as 999999 in the slip column but
        ' whole in the summary.
        Assert.That(ReadFile().Skip(1).Select(Function(f) Cols(f)).ToArray, [Is].EqualTo({
            "2000|101|2024/04/10|売掛金|青山商店|10000|0|売上高||10000|0|売上 No.101",
            "2000|999999|2024/04/30|売掛金|青山商店|1000|0|仮受消費税||1000|0|売上 No.999999999"}))
    End Sub

    <Test>
    Public Sub EmptyOrWrongPeriod_GivesItsMessage_AndWritesNoFile()
        ' The only slip is dated in April while the period is May.
        Uri(1001, "2024/04/05", "T001", 0, 1, MNT1, "510", 10000)
        VoucherDateFrom = "2024/05/01" : VoucherDateTo = "2024/05/31"
        Dim strErr As String = ""
        ' Returns 15, writes no file and leaves the slip's flag at 0.
        Assert.That(Run(strErr), [Is].EqualTo(15))
        Assert.That(strErr, [Is].EqualTo("出力するデータがありません"))
        Assert.That(File.Exists(m_File), [Is].False)
        Assert.That(Tenso("D11_URI_HD", 1001), [Is].EqualTo(0))

        Using frm As New FRM_F21_001
            frm.txtFilePath.Text = m_File
            frm.txtDenYmdFr.Text = "2024/05/01" : frm.txtDenYmdTo.Text = "2024/04/01"
            ' CheckInput returns the control to focus and sets the message, or Nothing when input
            ' passes; a start later than the end is refused on the start box.
            Assert.That(frm.CheckInput(strErr), [Is].SameAs(frm.txtDenYmdFr))
            Assert.That(strErr, [Is].EqualTo("伝票日付の範囲指定が不正です"))
            ' February 30 is refused as not a date.
            frm.txtDenYmdFr.Text = "2024/02/30"
            Assert.That(frm.CheckInput(strErr), [Is].SameAs(frm.txtDenYmdFr))
            Assert.That(strErr, [Is].EqualTo("伝票日付(開始)が正しい日付ではありません"))
            ' An empty start is allowed, and an end without slashes passes.
            frm.txtDenYmdFr.Text = "" : frm.txtDenYmdTo.Text = "20240430"
            Assert.That(frm.CheckInput(strErr), [Is].Null, strErr)
            For Each cbo As ComboBox In {frm.cboUriTenki, frm.cboNykTenki, frm.cboSirTenki, frm.cboShaTenki}
                ' SelectedIndex is set from the enum value, so the combo items follow the enum
                ' order.
                cbo.SelectedIndex = YayoiJournalExport.genmTenkiKbn.Nasi
            Next
            ' With no kind chosen, the sales combo gets the focus.
            Assert.That(frm.CheckInput(strErr), [Is].SameAs(frm.cboUriTenki))
            Assert.That(strErr, [Is].EqualTo("転記区分を一つ以上指定してください"))

            ' 画面の指定が出力対象になる (開始なし、終了は yyyy/MM/dd)
            frm.cboSirTenki.SelectedIndex = YayoiJournalExport.genmTenkiKbn.ToriskGrp
            frm.chkSirFukugou.Checked = True
            frm.radOutKbn_Sumi.Checked = True
            ' SetJoken copies the screen into the globals the export reads: the empty start stays
            ' empty, 20240430 becomes 2024/04/30, the posted radio gives Sumi, and purchase's
            ' group and combined box give 3 and True while sales stays 0.
            frm.SetJoken()
            Assert.That(VoucherDateFrom & "-" & VoucherDateTo, [Is].EqualTo("-2024/04/30"))
            Assert.That(g_nOutKbn, [Is].EqualTo(YayoiJournalExport.genmOutKbn.Sumi))
            Assert.That(g_nSirTenkiKbn & "," & g_nUriTenkiKbn & "," & PurchaseCombined, [Is].EqualTo("3,0,True"))
        End Using
    End Sub

    <Test>
    Public Sub PostedRun_WritesOnlyTransferredSlipsAgain_AndChangesNothing()
        ' 1001 is already transferred and 1002 is not.
        Uri(1001, "2024/04/05", "T001", 1, 1, MNT1, "510", 10000)
        Uri(1002, "2024/04/06", "T002", 0, 1, MNT1, "510", 5000)
        g_nOutKbn = YayoiJournalExport.genmOutKbn.Sumi

        Dim strErr As String = ""
        Assert.That(Run(strErr), [Is].EqualTo(0), strErr)
        Dim lines = ReadFile()
        ' A posted run marks the header " 済" and writes only 1001.
        Assert.That(lines(0)(5), Does.Contain(" 済 2024/04/01 2024/04/30 "))
        Assert.That(lines.Count, [Is].EqualTo(2))
        Assert.That(lines(1)(1), [Is].EqualTo("101"))
        ' One sum checks both slips: 1001's flag 1 times 10 gives the 10, so both CNTER values
        ' must stay 0 and 1002's flag 0, meaning a posted run writes nothing back.
        Assert.That(IntOf("SELECT SUM(TENSO_FL * 10 + CNTER) FROM D11_URI_HD WHERE KAISYA_CD = @P1", C_KAI), [Is].EqualTo(10))

        ' 摘要を摘要名にすると伝票の摘要名１・２
        m_cn.RunSql("UPDATE D11_URI_HD SET TEKI_NM1 = '四月分', TEKI_NM2 = '納品' WHERE KAISYA_CD = @P1 AND DATA_NO = 1001", 0, C_KAI)
        ' With TekiNm the summary is TEKI_NM1 and TEKI_NM2 joined by a space.
        CurrentSummaryField = YayoiJournalExport.genmTekiyou.TekiNm
        Assert.That(Run(strErr), [Is].EqualTo(0), strErr)
        Assert.That(ReadFile()(1)(16), [Is].EqualTo("四月分 納品"))
    End Sub

    <Test>
    Public Sub SummaryWithAQuote_StaysInItsField()
        Uri(1001, "2024/04/05", "T001", 0, 1, MNT1, "510", 10000)
        ' The name with a double quote goes in as a parameter.
        m_cn.RunSql("UPDATE D11_URI_HD SET TEKI_NM1 = @P2 WHERE KAISYA_CD = @P1 AND DATA_NO = 1001", 0, C_KAI, "5""型")
        CurrentSummaryField = YayoiJournalExport.genmTekiyou.TekiNm

        Dim strErr As String = ""
        Assert.That(Run(strErr), [Is].EqualTo(0), strErr)
        ' Raw lines are read because ReadFile would strip the quotes: the field must stay quoted
        ' with its inner quote doubled.
        Assert.That(File.ReadAllLines(m_File, Encoding.GetEncoding(932))(1), Does.Contain(",""5""""型"","))
    End Sub

    <Test>
    Public Sub RedBlack_SlipChangedAfterTransfer_ReversesTheTransferredVersion_AndWritesTheNewOne()
        gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari
        ' This log row, TENSO_FL 1 at MNT1, is the version that was transferred: 10000 dated
        ' 04/05.
        UriLog(1001, "2024/04/05", 1, 1, 2, MNT1, 10000)        '転記した版
        ' The current slip has TENSO_FL 2, 12000 dated 04/08, with its own log row at MNT2.
        Uri(1001, "2024/04/08", "T001", 2, 1, MNT2, "510", 12000) '転記後に変更
        UriLog(1001, "2024/04/08", 2, 1, 2, MNT2, 12000)

        Dim strErr As String = ""
        Assert.That(Run(strErr), [Is].EqualTo(0), strErr)
        Dim lines = ReadFile()
        Assert.That(lines.Count, [Is].EqualTo(3))
        ' The new version comes first: 12000 + 1200 = 13200 dated 04/08.
        Assert.That(Cols(lines(1)), [Is].EqualTo("2000|101|2024/04/08|売掛金|青山商店|13200|0|売上高||13200|1200|売上 No.101"))
        ' Then the reversal of the transferred version: 11000 dated 04/05 with sides swapped, tax
        ' on the debit side, summary prefixed 取消 and the tax category moved to field 8.
        Assert.That(Cols(lines(2)), [Is].EqualTo("2000|101|2024/04/05|売上高||11000|1000|売掛金|青山商店|11000|0|取消 売上 No.101"))
        Assert.That(lines(2)(7), [Is].EqualTo("課税売上内10%"))

        ' The header and the MNT2 log are marked 1 afterwards, so another run finds nothing.
        Assert.That(Tenso("D11_URI_HD", 1001), [Is].EqualTo(1))
        Assert.That(IntOf("SELECT TENSO_FL FROM DR11_URI_HD_LOG WHERE KAISYA_CD = @P1 AND MNT_YMD = @P2", C_KAI, MNT2), [Is].EqualTo(1))
        Assert.That(Run(strErr), [Is].EqualTo(15))
    End Sub

    <Test>
    Public Sub RedBlack_DeletedAndUnrecordedSlips_GiveOnlyTheReversal_Once()
        gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari
        ' 1001 was deleted after transfer: its transferred log at MNT1, then a deletion log at
        ' MNT3 with TENSO_FL 2, and no current header.
        UriLog(1001, "2024/04/05", 1, 1, 2, MNT1, 10000)          '転記後に削除した伝票
        Ins("DR11_URI_HD_LOG", "DATA_NO", 1001, "DEN_YMD", "2024/04/05", "TOKSK_CD", "T001", "BUKA_CD", "B01", "KEIJO_FL", 1,
            "TENSO_FL", 2, "LOG_FL", CInt(FKDef.genmLogFrag.Syori_Ichiji_Ari), "MNT_YMD", MNT3)
        ' 1002 was made unrecorded after transfer: its current header has KEIJO_FL 0 with TENSO_FL
        ' 2.
        UriLog(1002, "2024/04/06", 1, 1, 2, MNT1, 3000)           '転記後に未計上にした伝票
        Uri(1002, "2024/04/06", "T001", 2, 0, MNT2, "510", 3000)

        Dim strErr As String = ""
        ' Neither gets a new entry; each gives one reversal of its MNT1 version, 11000 and 3000 +
        ' 300 = 3300.
        Assert.That(Run(strErr), [Is].EqualTo(0), strErr)
        Dim lines = ReadFile()
        Assert.That(lines.Count, [Is].EqualTo(3))
        Assert.That(Cols(lines(1)), [Is].EqualTo("2000|101|2024/04/05|売上高||11000|1000|売掛金|青山商店|11000|0|取消 売上 No.101"))
        Assert.That(Cols(lines(2)), [Is].EqualTo("2000|102|2024/04/06|売上高||3300|300|売掛金|青山商店|3300|0|取消 売上 No.102"))

        ' The deletion log is marked 1 while 1002's header goes back to 0, and a further run gives
        ' 15.
        Assert.That(IntOf("SELECT TENSO_FL FROM DR11_URI_HD_LOG WHERE KAISYA_CD = @P1 AND MNT_YMD = @P2", C_KAI, MNT3), [Is].EqualTo(1))
        Assert.That(Tenso("D11_URI_HD", 1002), [Is].EqualTo(0))
        Assert.That(Run(strErr), [Is].EqualTo(15))
    End Sub

    <Test>
    Public Sub RedBlack_WithoutTheTransferredHistory_StopsWithTheSystemErrorAndChangesNothing()
        gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari
        ' A slip with TENSO_FL 2 but no history rows.
        Uri(1001, "2024/04/08", "T001", 2, 1, MNT2, "510", 12000)

        Dim strErr As String = ""
        ' The run fails naming data no. 1001, writes no file and leaves the flag at 2.
        Assert.That(Run(strErr), [Is].Not.EqualTo(0))
        Assert.That(strErr, Does.Contain("転記後修正/削除した売上データの履歴データが削除されています。").And.Contain("（売上データNo＝1001）"))
        Assert.That(File.Exists(m_File), [Is].False)
        Assert.That(Tenso("D11_URI_HD", 1001), [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub DayPartnerAndTotal_SumLinesPerAccount_NegativeSumsSwapSides_AndCombinedEntriesGetMultiLineFlags()
        ' Sales only: four transferred slips, T001 10000 on 04/05, T002 5000 on 04/05, T001 2000
        ' on 04/06 and a T001 return of -1000 on 04/06.
        g_nOutKbn = YayoiJournalExport.genmOutKbn.Sumi
        g_nNykTenkiKbn = YayoiJournalExport.genmTenkiKbn.Nasi
        g_nSirTenkiKbn = YayoiJournalExport.genmTenkiKbn.Nasi
        g_nShaTenkiKbn = YayoiJournalExport.genmTenkiKbn.Nasi
        Uri(1001, "2024/04/05", "T001", 1, 1, MNT1, "510", 10000)
        Uri(1002, "2024/04/05", "T002", 1, 1, MNT1, "510", 5000)
        Uri(1003, "2024/04/06", "T001", 1, 1, MNT1, "510", 2000)
        Uri(1004, "2024/04/06", "T001", 1, 1, MNT1, "530", -1000)
        Dim strErr As String = ""

        g_nUriTenkiKbn = YayoiJournalExport.genmTenkiKbn.DayGrp
        ' DayGrp gives one line per date, customer and kind; the return's -1100 is written as 1100
        ' with debit and credit swapped.
        Assert.That(Run(strErr), [Is].EqualTo(0), strErr)
        Dim lines = ReadFile()
        Assert.That(lines.Skip(1).Select(Function(f) Cols(f)).ToArray, [Is].EqualTo({
            "2000||2024/04/05|売掛金|青山商店|11000|0|売上高||11000|1000|掛売上 2024/04/05分",
            "2000||2024/04/05|売掛金|北川工業|5500|0|売上高||5500|500|掛売上 2024/04/05分",
            "2000||2024/04/06|売掛金|青山商店|2200|0|売上高||2200|200|掛売上 2024/04/06分",
            "2000||2024/04/06|売上高||1100|100|売掛金|青山商店|1100|0|返品 2024/04/06分"}))

        ' ToriskGrp sums per customer across dates: T001's sales 11000 + 2200 = 13200 with tax
        ' 1200, dated 04/06 here, and the return on its own line.
        g_nUriTenkiKbn = YayoiJournalExport.genmTenkiKbn.ToriskGrp
        ' Combined: the header reads 得別(複), and the first field becomes 2110 and 2101 for T001's
        ' two lines and 2111 for T002's single line.
        g_bUriFukugou = True
        Assert.That(Run(strErr), [Is].EqualTo(0), strErr)
        lines = ReadFile()
        Assert.That(lines(0)(5), Does.EndWith(" 売上=得別(複) 入金=なし 仕入=なし 支払=なし"))
        Assert.That(lines.Skip(1).Select(Function(f) Cols(f)).ToArray, [Is].EqualTo({
            "2110||2024/04/06|売掛金|青山商店|13200|0|売上高||13200|1200|掛売上 T001",
            "2101||2024/04/06|売上高||1100|100|売掛金|青山商店|1100|0|返品 T001",
            "2111||2024/04/05|売掛金|北川工業|5500|0|売上高||5500|500|掛売上 T002"}))

        ' Total gives one line per kind and customer, each dated 04/06 here, with the summary
        ' ending 合計.
        g_nUriTenkiKbn = YayoiJournalExport.genmTenkiKbn.Total
        Assert.That(Run(strErr), [Is].EqualTo(0), strErr)
        lines = ReadFile()
        Assert.That(lines.Skip(1).Select(Function(f) f(0) & "|" & f(3) & "|" & f(5) & "|" & f(8) & "|" & f(16)).ToArray, [Is].EqualTo({
            "2110|2024/04/06|青山商店|13200|掛売上 合計",
            "2100|2024/04/06|北川工業|5500|掛売上 合計",
            "2101|2024/04/06||1100|返品 合計"}))
    End Sub

    <Test>
    Public Sub Load_RegistersItsWindowForTheMenu()
        AssertShownFormRegistersItsWindow("F21", New FRM_F21_001)
    End Sub

End Class
