Imports NUnit.Framework

''' <summary>The shared modules against the database of db/setup.sh, in a company of their own ("TM").</summary>
<TestFixture>
Public Class DbJobTests

    ''' <summary>
    ''' A company of its own, so cleanup can delete every row these tests write without touching
    ''' other data.
    ''' </summary>
    Private Const C_KAI As String = "TM"
    ''' <summary>
    ''' Every table the tests below write to. Clean deletes the TM rows in each, both before a test,
    ''' for leftovers, and after it. A transaction is not used because some tests commit their own.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"C05_SAIBAN", "C14_ACTIVE_PG", "C15_UNYO", "C16_OPERATION_LOG", "M30_KENGEN", "D06_JYU_HD", "D21_HTU_HD",
                                                   "M01_KAZEI_HD", "M01_KAZEI_BD", "M65_TUKA", "M66_TUKA_RATE", "C06_DENKU", "M52_HIN", "M53_SOUKO_HIN",
                                                   "R31_SOUKO_HIN", "M32_TOKSK", "M63_SEQSK_ZAN", "R11_URINYUKN", "LU10_SEIQ", "M02_KAISYA"}
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        ' Sets the session globals the modules take their company, terminal and staff from. The
        ' operation-log and active-program tests assert on these values.
        m_cn = Com01Tests.OpenDb()
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrTanmatu = "PT01"
        gstrTanmatuName = "テスト端末"
        gstrInpMan = "0001"
        gstrPgID = ""
        Clean()
    End Sub

    <TearDown>
    Public Sub TearDown()
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    ''' <summary>
    ''' Writes one numbering row for the TM company. By default MIN_NO is 1 and MAX_NO is 0, and a
    ''' peek hands these back unchanged.
    ''' </summary>
    Private Sub Saiban(ByVal PI_Bnr As String, ByVal PI_Hou As genmSaibanHou, ByVal PI_Kikan As String, ByVal PI_DataNo As Integer, ByVal PI_DenNo As Integer,
                       Optional ByVal PI_Min As Integer = 1, Optional ByVal PI_Max As Integer = 0)
        m_cn.RunSql("INSERT INTO C05_SAIBAN (KAISYA_CD, DEN_BNR, SAIBANHOU, KIKAN, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES (@P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8)", 0,
                    C_KAI, PI_Bnr, CInt(PI_Hou), PI_Kikan, PI_DataNo, PI_DenNo, PI_Min, PI_Max)
    End Sub

    <Test>
    Public Sub Numbering_PeekThenTakeByYearAndMonth()
        ' A per-month numbering row for its period, with last data key 41 and last slip number 7.
        Saiban("5", genmSaibanHou.YearMonth, "202401", 41, 7)
        Dim hou As genmSaibanHou, dataNo As Integer, denNo As Integer, mn As Integer, mx As Integer, msg As String = ""
        ' With False, the call only looks. It returns the next data key, 42, and the next slip
        ' number, made of the period's year and month followed by a five-digit count: 2401 ×
        ' 100000 + 8 = 240100008.
        Assert.That(FK01_GetSaiban(False, "5", "20240131", hou, dataNo, denNo, msg, mn, mx), [Is].EqualTo(0), msg)
        Assert.That({dataNo, denNo, mn, mx}, [Is].EqualTo({42, 240100008, 1, 0}))
        Assert.That(hou, [Is].EqualTo(genmSaibanHou.YearMonth))
        ' Looking does not take the number; taking it inside the caller's transaction does.
        Assert.That(FK01_GetSaiban(False, "5", "20240131", hou, dataNo, denNo, msg, mn, mx), [Is].EqualTo(0))
        Assert.That(dataNo, [Is].EqualTo(42))
        ' The take writes the numbers inside the caller's transaction, so they persist only
        ' through the Commit.
        m_cn.BeginTrans()
        Assert.That(FK01_GetSaiban(True, "5", "20240131", hou, dataNo, denNo, msg, mn, mx), [Is].EqualTo(0), msg)
        m_cn.Commit()
        Assert.That({dataNo, denNo}, [Is].EqualTo({42, 240100008}))
        ' A new month starts the slip numbers again; the data key goes on.
        FK01_GetSaiban(True, "5", "2024/02/01", hou, dataNo, denNo, msg, mn, mx)
        Assert.That({dataNo, denNo}, [Is].EqualTo({43, 240200001}))
        ' A peek now shows 44 and 240200002, which proves the previous take was stored.
        FK01_GetSaiban(False, "5", "20240215", hou, dataNo, denNo, msg, mn, mx)
        Assert.That({dataNo, denNo}, [Is].EqualTo({44, 240200002}))
    End Sub

    <Test>
    Public Sub Numbering_TypedNumbersCumulativeAndLimits()
        ' Typed slip numbers: the take gives only a data key, and the slip number stays 0.
        Saiban("C", genmSaibanHou.Nyuryoku, "", 5, 0)
        ' A cumulative count with MAX_NO 10 starting at 9. The first take reaches 10 and succeeds.
        ' The next would pass 10, so it returns -255 with a message.
        Saiban("4", genmSaibanHou.Ruikei, "", 9, 9, 1, 10)
        Dim hou As genmSaibanHou, dataNo As Integer, denNo As Integer, mn As Integer, mx As Integer, msg As String = ""
        Assert.That(FK01_GetSaiban(True, "C", "20240101", hou, dataNo, denNo, msg, mn, mx), [Is].EqualTo(0))
        Assert.That({dataNo, denNo}, [Is].EqualTo({6, 0}), "typed slip numbers: only the data key is given")
        Assert.That(FK01_GetSaiban(True, "4", "20240101", hou, dataNo, denNo, msg, mn, mx), [Is].EqualTo(0))
        Assert.That({dataNo, denNo, mx}, [Is].EqualTo({10, 10, 10}))
        Assert.That(FK01_GetSaiban(True, "4", "20240101", hou, dataNo, denNo, msg, mn, mx), [Is].EqualTo(-255), "past MAX_NO")
        Assert.That(msg, [Is].Not.Empty)
        ' A kind with no numbering row returns -150.
        Assert.That(FK01_GetSaiban(False, "Z", "20240101", hou, dataNo, denNo, msg, mn, mx), [Is].EqualTo(-150))
    End Sub

    <Test>
    Public Sub Numbering_OrdersAndPurchaseOrdersSkipUsedNumbers()
        ' The numbering row starts at 0, but 1 is already used by an order and 2 by a purchase
        ' order. Both the data key and the slip number therefore skip to 3.
        Saiban("J", genmSaibanHou.Ruikei, "", 0, 0)
        m_cn.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO) VALUES (@P1, 1, 1)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO) VALUES (@P1, 2, 2)", 0, C_KAI)
        Dim hou As genmSaibanHou, dataNo As Integer, denNo As Integer, mn As Integer, mx As Integer, msg As String = ""
        Assert.That(FK01_GetSaiban_JyuHtu(True, "0", True, True, "20240101", hou, dataNo, denNo, msg, mn, mx), [Is].EqualTo(0), msg)
        Assert.That({dataNo, denNo}, [Is].EqualTo({3, 3}))
    End Sub

    <Test>
    Public Sub SqlQuoting_ValueWithQuotesComesBack()
        ' Holds a single quote, a doubled quote and a semicolon.
        Dim v As String = "O'Brien''s ; DROP"
        ' Each single quote is doubled. With True the result is also wrapped in quotes.
        Assert.That(Com06_ForSql(v, False), [Is].EqualTo("O''Brien''''s ; DROP"))
        Assert.That(Com06_ForSql("a'b", True), [Is].EqualTo("'a''b'"))
        ' The quoted value goes into literal SQL both for the insert and for the WHERE. The row
        ' read back holds exactly the original text.
        Assert.That(m_cn.RunSql("INSERT INTO C16_OPERATION_LOG (OPE_DATE, KAISYA_CD, NAIYOU) VALUES ('2024-01-01', '" & C_KAI & "', '" & Com06_ForSql(v, False) & "')"),
                    [Is].EqualTo(Com01Def.Com01Err.Ok))
        Dim ds As New DataSet
        Assert.That(m_cn.ExecuteAdapter("SELECT NAIYOU FROM C16_OPERATION_LOG WHERE KAISYA_CD = '" & C_KAI & "' AND NAIYOU = '" & Com06_ForSql(v, False) & "'", ds, ""),
                    [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(ds.Tables(0).Rows(0)(0), [Is].EqualTo(v))
    End Sub

    <Test>
    Public Sub ActivePrograms_EntryShownBlockedCleared()
        Dim tan As String = "", nm As String = "", msg As String = "", self As Boolean, hwnd As IntPtr
        ' The first entry for D11 on this terminal returns 0. The check returns 0 while no window
        ' handle is stored.
        Assert.That(FK01_FncEntry_PGID("D11", tan, nm, msg, self), [Is].EqualTo(0), msg)
        Assert.That(FK01_FncCheckHyojiPG("D11", hwnd, msg), [Is].EqualTo(0), "registered but no window yet")
        ' A second entry returns 1, with the self flag True because the same terminal holds it.
        Assert.That(FK01_FncEntry_PGID("D11", tan, nm, msg, self), [Is].EqualTo(1))
        Assert.That(self, [Is].True)
        ' Once a handle is stored, the check returns 15 and hands the handle back. An empty
        ' program id checks every screen of this terminal.
        Assert.That(FK01_UpdateActivePG("D11", New IntPtr(4242), msg), [Is].EqualTo(0), msg)
        Assert.That(FK01_FncCheckHyojiPG("D11", hwnd, msg), [Is].EqualTo(15))
        Assert.That(hwnd.ToInt64, [Is].EqualTo(4242))
        Assert.That(FK01_FncCheckHyojiPG("", hwnd, msg), [Is].EqualTo(15), "any screen of this terminal")
        ' Another terminal is not blocked by this one.
        gstrTanmatu = "PT02"
        Assert.That(FK01_FncCheckHyojiPG("", hwnd, msg), [Is].EqualTo(0))
        Assert.That(FK01_FncEntry_PGID("D11", tan, nm, msg, self), [Is].EqualTo(0))
        Assert.That(FK01_FncClear_PGID("", msg), [Is].EqualTo(0))
        gstrTanmatu = "PT01"
        ' Back on PT01, clearing D11 leaves nothing shown, and a fresh entry returns 0 again.
        Assert.That(FK01_FncClear_PGID("D11", msg), [Is].EqualTo(0))
        Assert.That(FK01_FncCheckHyojiPG("", hwnd, msg), [Is].EqualTo(0))
        Assert.That(FK01_FncEntry_PGID("D11", tan, nm, msg, self), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub OperationLog_OneRowWithTheSession()
        ' The written row takes terminal, terminal name, staff and program id from the globals,
        ' and the process name and text from the arguments.
        gstrPgID = "M32"
        FK01_WriteOpeLog("登録", "追加, 得意先：0001 テスト")
        Dim ds As New DataSet
        Assert.That(m_cn.ExecuteAdapter("SELECT TANID, TANID_NM, INPMAN, PG_ID, SYORI, NAIYOU FROM C16_OPERATION_LOG WHERE KAISYA_CD = @P1", ds, "", C_KAI),
                    [Is].EqualTo(Com01Def.Com01Err.Ok))
        Dim r As DataRow = ds.Tables(0).Rows(0)
        Assert.That({r("TANID"), r("TANID_NM"), r("INPMAN"), r("PG_ID"), r("SYORI"), r("NAIYOU")},
                    [Is].EqualTo({"PT01", "テスト端末", "0001", "M32", "登録", "追加, 得意先：0001 テスト"}))
    End Sub

    <Test>
    Public Sub Settings_CompanyWideLoadAndPerScreenWriteRead()
        ' Rows with empty PG_ID and TAN_CD are the company-wide settings that FK01_GetUnyoInfoComm
        ' loads into globals.
        m_cn.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES " &
                    "(@P1, '', '', 'KAIKEI_SOFT', '3'), (@P1, '', '', 'USE_SOUKO', '1'), (@P1, '', '', 'SUR_SYOSU_DISP', '2'), " &
                    "(@P1, '', '', 'INP_MIN_YMD', '20240401'), (@P1, '', '', 'LOGSAVE_MONTH', '6'), (@P1, '', '', 'HIN_BNR1', '大分類')", 0, C_KAI)
        Dim msg As String = ""
        ' Values are converted on load. '3' becomes Bugyo_i, '1' becomes Ari, an unset key becomes
        ' 0, and a count of 2 becomes the format "#,##0.00".
        Assert.That(FK01_GetUnyoInfoComm(msg), [Is].EqualTo(0), msg)
        Assert.That(gunyKAIKEI_SOFT, [Is].EqualTo(genmKaikeiSoft.Bugyo_i))
        Assert.That(gunyUSE_SOUKO, [Is].EqualTo(genmKyokaKbn.Ari))
        Assert.That(gunyMIHARAI_OPTION, [Is].EqualTo(genmMiharaiOption.None), "a key not set is 0")
        Assert.That(gstrFmtSurSyosuDisp, [Is].EqualTo("#,##0.00"))
        Assert.That(gunyINP_MIN_YMD, [Is].EqualTo("20240401"))
        Assert.That(gstrHIN_BNR1, [Is].EqualTo("大分類"))
        Dim m As String = ""
        ' The log-keeping months come through their own reader as the raw text.
        FK01_ReadUnyo_SaveLogMonth(m)
        Assert.That(m, [Is].EqualTo("6"))

        ' Writing the same screen, staff and key twice keeps one row with the later value. The
        ' list below confirms this with a count of 1.
        Assert.That(FK01_WriteUnyoInfo("D11", "0001", "FormFontSize", "10.5", msg, True, True, "", "", "", "文字の大きさ"), [Is].EqualTo(0), msg)
        Assert.That(FK01_WriteUnyoInfo("D11", "0001", "FormFontSize", "12", msg, True, True, "", "", "", "文字の大きさ"), [Is].EqualTo(0), msg)
        Dim v As String = "", keyNm As String = ""
        Assert.That(FK01_GetUnyoInfoOne("D11", "0001", "FormFontSize", v, msg, keyNm), [Is].EqualTo(0))
        Assert.That({v, keyNm}, [Is].EqualTo({"12", "文字の大きさ"}))
        v = "x"
        ' A staff code with no row leaves the output as it was, so the preset "x" survives.
        FK01_GetUnyoInfoOne("D11", "9999", "FormFontSize", v, msg)
        Assert.That(v, [Is].EqualTo("x"), "another staff member's setting is not read")
        Dim lst As New List(Of gtypUnyoInfo)
        ' An empty key returns every setting of the screen and staff member.
        Assert.That(FK01_GetUnyoInfo("D11", "0001", "", lst, msg), [Is].EqualTo(0))
        Assert.That(lst.Count, [Is].EqualTo(1))
        Assert.That(lst(0).HENKO_OK, [Is].True)
    End Sub

    <Test>
    Public Sub Kengen_FromStaffRightsAndTheAdministrator()
        ' A KYOKA_KBN value of 17 gives view but not edit rights for staff 0001 on D11.
        m_cn.RunSql("INSERT INTO M30_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES (@P1, '0001', 'D11', 17)", 0, C_KAI)
        Dim k As Integer, msg As String = ""
        Assert.That(FK01_GetKengen("D11", "0001", k, msg), [Is].EqualTo(0))
        Assert.That(FK01_Kengen_CanSyokai(k) AndAlso Not FK01_Kengen_CanEdit(k), [Is].True)
        ' No row for D31 means no rights. Staff code 9999 has no rows either, yet gets delete
        ' rights.
        FK01_GetKengen("D31", "0001", k, msg)
        Assert.That(FK01_Kengen_CanUse(k), [Is].False, "no row: no rights")
        FK01_GetKengen("D31", "9999", k, msg)
        Assert.That(FK01_Kengen_CanDelete(k), [Is].True)
    End Sub

    <Test>
    Public Sub TaxRateAndCurrencyRate_ByDate()
        ' Two rates for one tax class, plus a class with only the later date. A date takes the
        ' newest rate that has started on or before it, and dates with slashes work too.
        m_cn.RunSql("INSERT INTO M01_KAZEI_BD (KAISYA_CD, KAZEI, SEKOU_YMD, ZEIRIT) VALUES (@P1, '10', '20140401', 8), (@P1, '10', '20191001', 10), (@P1, '08', '20191001', 8)", 0, C_KAI)
        Dim kz() As MDL_FK14.TaxRate = Nothing, msg As String = ""
        Assert.That(FK14_SetKazeiInfo(kz, msg), [Is].EqualTo(0), msg)
        Assert.That(FK14_GetZeirit(kz, "10", "20190930"), [Is].EqualTo(8D))
        Assert.That(FK14_GetZeirit(kz, "10", "2019/10/01"), [Is].EqualTo(10D))
        ' A date before a class's first rate gives 0.
        Assert.That(FK14_GetZeirit(kz, "08", "20190930"), [Is].EqualTo(0D), "before its first rate")

        ' JPY has HYOJI_JUN 1 and comes first in the list, so its index is 0. USD keeps its
        ' TANKA_KETA of 3.
        m_cn.RunSql("INSERT INTO M65_TUKA (KAISYA_CD, TUKA_CD, TUKA_NM, KIN_KETA, TANKA_KETA, HYOJI_JUN) VALUES (@P1, 'JPY', '円', 0, 2, 1), (@P1, 'USD', 'ドル', 2, 3, 2)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO M66_TUKA_RATE (KAISYA_CD, TUKA_CD, TEKIYO_YMD, RATE) VALUES (@P1, 'USD', '20240401', 150.25), (@P1, 'USD', '20241001', 142.5)", 0, C_KAI)
        Dim lst As New List(Of MDL_FK25.CurrencyInfo), jpy As Integer
        Assert.That(FK25_SetTukaLst(lst, jpy, msg), [Is].EqualTo(0), msg)
        Assert.That(jpy, [Is].EqualTo(0))
        Assert.That(lst(FK25_GetTukaIdx(lst, "USD")).TANKA_KETA, [Is].EqualTo(3))
        ' The rate is the newest TEKIYO_YMD on or before the date. Before the first rate it is 0.
        ' JPY has no rate rows and still gives 1.
        Assert.That(FK25_GetRate("USD", "20240930"), [Is].EqualTo(150.25D))
        Assert.That(FK25_GetRate("USD", "2024/10/01"), [Is].EqualTo(142.5D))
        Assert.That(FK25_GetRate("USD", "20240101"), [Is].EqualTo(0D))
        Assert.That(FK25_GetRate("JPY", "20240101"), [Is].EqualTo(1D))
    End Sub

    <Test>
    Public Sub SlipKinds_ListOfOneClass()
        ' Only the two codes of class "5" are listed. 410 is left out, so looking it up gives -1.
        m_cn.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, SUR_FUGO, GENKAKE_FL) VALUES (@P1, '510', '掛売上', 1, 1), (@P1, '530', '返品', -1, 1), (@P1, '410', '受注', 1, 1)", 0, C_KAI)
        Dim lst() As gtypFK07Denku = Nothing, msg As String = ""
        Assert.That(FK07_SetDenkuLst("5", lst, Nothing, msg, 1, "", False), [Is].EqualTo(0), msg)
        Assert.That(lst.Length, [Is].EqualTo(2))
        Assert.That(lst(FK07_GetDenkuIdx(lst, "530")).SUR_FUGO, [Is].EqualTo(-1))
        Assert.That(FK07_GetDenkuIdx(lst, "410"), [Is].EqualTo(-1))
    End Sub

    <Test>
    Public Sub Stock_CarryOverAndMovementsLeavingOutTheSlip()
        ' Carry-over of 100 on the first date. One movement falls on that same date, followed by
        ' +30, -20 (slip 7) and -5 (slip 8).
        m_cn.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, ZAIKO_YOUHI) VALUES (@P1, 'H1', 1)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO M53_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, ST_KAZN_YMD, ST_KAZN_SUR) VALUES (@P1, 'S1', 'H1', '20240331', 100)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, SUR, ZEIOFF) VALUES " &
                    "(@P1, 'S1', 'H1', '20240331', '20240331', '1', 1, 50, 5000), (@P1, 'S1', 'H1', '20240410', '20240410', '1', 2, 30, 3000), " &
                    "(@P1, 'S1', 'H1', '20240415', '20240415', '5', 7, -20, -2400), (@P1, 'S1', 'H1', '20240420', '20240420', '5', 8, -5, -600)", 0, C_KAI)
        gunyZAIKO_KJN = genmZaikoKjn.DenYmd
        Dim m As FK11.StockMaster, need As StockNeedFlag, msg As String = ""
        Assert.That(Read_M53_SOUKO_HIN("S1", "H1", m, need, msg), [Is].EqualTo(0), msg)
        Assert.That(need, [Is].EqualTo(StockNeedFlag.Need))
        Dim sum As gtypFK11RuikeiSum
        ' The sum counts only movements after the carry-over date and leaves out slip 8, the one
        ' being edited. Quantity is 30 − 20 = 10, ZEIOFF is 3000 − 2400 = 600, and 20 shipped.
        Assert.That(GetRuikeiSum("S1", "H1", m.ST_KAZN_YMD, "20240420", sum, msg, "5", 8, True), [Is].EqualTo(0), msg)
        Assert.That({sum.SUR, sum.ZEIOFF, sum.SYUKKA_SUR}, [Is].EqualTo({10D, 600D, 20D}), "after the carry-over date, without the slip being edited")
        ' GetRuikeiSum_Moto returns only what the excluded slip itself moved: -5.
        Assert.That(GetRuikeiSum_Moto("S1", "H1", m.ST_KAZN_YMD, "20240420", sum, msg, "5", 8), [Is].EqualTo(0))
        Assert.That(sum.SUR, [Is].EqualTo(-5D))
        Dim z As gtypFK11ZaikoM
        ' A warehouse with no carry-over row returns 15.
        Assert.That(Read_M53_SOUKO_HIN("S2", "H1", z, need, msg), [Is].EqualTo(15), "no carry-over row for that warehouse")
    End Sub

    <Test>
    Public Sub Receivables_BalancePlusSalesLessReceipts()
        ' The temporary limit (YSN_R_*) runs to its end day. Without it the normal limit
        ' (YSN_T_GAK) applies.
        m_cn.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM, SEQSK_CD, YSN_T_DAY, YSN_T_GAK, YSN_R_DAY, YSN_R_GAK) VALUES (@P1, 'T1', 'テスト', 'T1', '', 1000000, '20240430', 2000000)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO M63_SEQSK_ZAN (KAISYA_CD, SEQSK_CD, ST_URZN_YMD, ST_URZN_KIN) VALUES (@P1, 'T1', '20240331', 50000)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, URIK_FUGO) VALUES (@P1, '510', 1), (@P1, '710', -1)", 0, C_KAI)
        ' URIK_FUGO signs each code, 510 as +1 and 710 as −1. Slip data no 2 is excluded through
        ' JogaiUriDataNo, and the last slip falls after the closing date.
        m_cn.RunSql("INSERT INTO R11_URINYUKN (KAISYA_CD, SEQSK_CD, DEN_YMD, DEN_BNR_CD, DATA_NO, DENKU_CD, ZEIOFF, IKKATUZEI) VALUES " &
                    "(@P1, 'T1', '20240410', '5', 1, '510', 10000, 1000), (@P1, 'T1', '20240412', '5', 2, '510', 20000, 2000), " &
                    "(@P1, 'T1', '20240420', '7', 3, '710', 30000, 0), (@P1, 'T1', '20240501', '5', 4, '510', 99999, 0)", 0, C_KAI)
        Dim s As New FK20.typFK20Saiken, msg As String = ""
        s.Initialize_Joken()
        s.SeqskCd = "T1"
        s.JogaiUriDataNo = 2
        Assert.That(FK20.CalcTokskSaiken("2024/04/30", s, msg), [Is].EqualTo(0), msg)
        ' 50000 carried over, plus 10000 + 1000 for slip 1, minus the 30000 receipt: 31000.
        Assert.That(s.UrikkZan, [Is].EqualTo(50000D + 11000D - 30000D))
        Assert.That(s.YsnLimGak, [Is].EqualTo(2000000D), "the temporary limit holds until its end date")
        ' The day after the temporary limit's end day, the normal limit of 1000000 applies.
        Assert.That(FK20.CalcTokskSaiken("20240501", s, msg), [Is].EqualTo(0))
        Assert.That(s.YsnLimGak, [Is].EqualTo(1000000D))
    End Sub

    <Test>
    Public Sub StartUp_CommandLineIniUdlSettingsAndRights()
        ' The way a program starts: the menu's command line, the ini and the .udl beside the programs, then the settings.
        m_cn.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, UNYO_VAL) VALUES (@P1, '', '', 'KESSAN_MD', '1231')", 0, C_KAI)
        ' Rights that start-up should load for staff 0002 on D11.
        m_cn.RunSql("INSERT INTO M30_KENGEN (KAISYA_CD, TAN_CD, PG_ID, KYOKA_KBN) VALUES (@P1, '0002', 'D11', 3)", 0, C_KAI)
        ' The .udl and the ini are looked for in this folder, standing in for the folder the
        ' program runs from.
        Dim exeDir As String = IO.Path.GetDirectoryName(Com01Tests.UdlPath)
        gstrPgID = "D11"
        Dim msg As String = ""
        Try
            ' The arguments are company, staff, terminal and terminal name. Start-up fails because
            ' M02_KAISYA has no TM row, and the message names the company.
            Assert.That(FK01_InitializeWith({C_KAI, "0002", "PT03", "受付"}, exeDir, True, msg), [Is].Not.EqualTo(0), "a company not in M02_KAISYA")
            Assert.That(msg, Does.Contain(C_KAI))
            ' Closes the connection the failed start left in gcnnMain before the company row is
            ' added through m_cn.
            gcnnMain.Close()
            m_cn.RunSql("INSERT INTO M02_KAISYA (KAISYA_CD, KAISYA_NM) VALUES (@P1, 'テスト会社')", 0, C_KAI)
            ' Arguments past the fourth go into gstrAddParam after an empty first slot.
            Assert.That(FK01_InitializeWith({C_KAI, "0002", "PT03", "受付", "0", "参照", "12"}, exeDir, True, msg), [Is].EqualTo(0), msg)
            Assert.That({gstrKaiCd, gstrInpMan, gstrTanmatu, gstrTanmatuName}, [Is].EqualTo({C_KAI, "0002", "PT03", "受付"}))
            Assert.That(gstrAddParam, [Is].EqualTo({"", "0", "参照", "12"}))
            Assert.That(gstrMyIniFullPath, [Is].EqualTo(IO.Path.Combine(exeDir, "FkHanbai.ini")))
            Assert.That(gstrXlsDirNm, [Is].EqualTo(IO.Path.Combine(exeDir, "Xls")))
            Assert.That(gunyKESSAN_MD, [Is].EqualTo("1231"))
            ' The expectations match the M30 row inserted above for staff 0002 on D11: add but not
            ' edit.
            Assert.That(FK01_Kengen_CanAdd(-1) AndAlso Not FK01_Kengen_CanEdit(-1), [Is].True)
            ' A successful start opens its own connection instead of reusing m_cn.
            Assert.That(gcnnMain, [Is].Not.SameAs(m_cn))
            gcnnMain.Close()
        Finally
            ' Restores the test connection and program id, so the rest of the test and TearDown's
            ' Clean run on m_cn.
            gcnnMain = m_cn
            gstrPgID = ""
        End Try
        ' Two arguments are too few, so start-up fails with a message.
        Assert.That(FK01_InitializeWith({C_KAI, "0002"}, exeDir, True, msg), [Is].Not.EqualTo(0))
        Assert.That(msg, [Is].Not.Empty)
    End Sub

    <Test>
    Public Sub Combos_FillFromMasterAndSelectByCode()
        ' M20_JIGYOUSYO is not in C_TABLES, so the Finally below deletes these rows itself.
        m_cn.RunSql("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_RM) VALUES (@P1, '01', '本社'), (@P1, '02', '大阪')", 0, C_KAI)
        Try
            Dim cbo As New Ctl_GcColorCombo, cbo2 As New Ctl_GcColorCombo, msg As String = ""
            ' Both combos get a blank first item followed by each office.
            Assert.That(FK04_SetCombo_Jigyou(True, msg, cbo, cbo2), [Is].EqualTo(0), msg)
            Assert.That(cbo.Items.Count, [Is].EqualTo(3), "a blank first item, then the offices")
            ' "02" is the third item (blank, 01, 02), so its index is 2. The item's Tag holds the
            ' code and its Text the short name.
            Assert.That(FK04_GetComboSelectIndex(cbo2, "02", True, 0, 0), [Is].EqualTo(2))
            Assert.That(CStr(cbo2.SelectedItem.Tag), [Is].EqualTo("02"))
            Assert.That(cbo2.SelectedItem.Text, [Is].EqualTo("大阪"))
            ' With True an unknown code selects the default index 0. With False it gives -1.
            Assert.That(FK04_GetComboSelectIndex(cbo2, "99", True, 0, 0), [Is].EqualTo(0), "an unknown code selects the default item")
            Assert.That(FK04_GetComboSelectIndex(cbo2, "99", False, 0, 0), [Is].EqualTo(-1))
        Finally
            m_cn.RunSql("DELETE FROM M20_JIGYOUSYO WHERE KAISYA_CD = @P1", 0, C_KAI)
        End Try
    End Sub

    <Test>
    Public Sub Invoices_BillingPartiesOfTheClosingDate()
        ' T1 belongs to payment group G1. The closing rows hold two March rows for T1 and T2 and
        ' an earlier row for T1.
        m_cn.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, SEQSK_CD, NYUKIN_GRP_KBN) VALUES (@P1, 'T1', '一商店', 'T1', 'G1'), (@P1, 'T2', '二商店', 'T2', '')", 0, C_KAI)
        m_cn.RunSql("INSERT INTO LU10_SEIQ (KAISYA_CD, SEQSK_CD, SIME_YMD, URI_KIN, KONZAN, SEIQ_FL) VALUES " &
                    "(@P1, 'T1', '20240399', 1000, 1000, 0), (@P1, 'T2', '20240399', 2000, 2000, 1), (@P1, 'T1', '20240299', 500, 500, 1)", 0, C_KAI)
        Dim msg As String = ""
        gusrFK26_Joken.Initialize()
        gusrFK26_Joken.SimeYmd = "2024/03/31"
        ' All lists the March closing for both parties and leaves out T1's earlier row. Yet keeps
        ' only the row with SEIQ_FL 0, which is T1, named from TOKSK_NM1 and with its group.
        gusrFK26_Joken.HakkoKbn = enmFk26HakkoKbn.All
        Assert.That(FK26_GetData_Seqsk(msg), [Is].EqualTo(0), msg)
        Assert.That(gdtFK26_Seqsk.Rows.Count, [Is].EqualTo(2))
        Assert.That(gdtFK26_Seqsk.Columns.Contains("Sumi"), [Is].False)       '請求書の画面が選んだ行の表に足す
        gusrFK26_Joken.HakkoKbn = enmFk26HakkoKbn.Yet
        FK26_GetData_Seqsk(msg)
        Assert.That(gdtFK26_Seqsk.Rows.Count, [Is].EqualTo(1))
        Assert.That(CStr(gdtFK26_Seqsk.Rows(0)("SEQSK_NM1")) & CStr(gdtFK26_Seqsk.Rows(0)("NYUKIN_GRP_KBN")), [Is].EqualTo("一商店G1"))
        ' No closing rows exist for the next month, so the table comes back empty.
        gusrFK26_Joken.SimeYmd = "20240430"
        Assert.That(FK26_GetData_Seqsk(msg), [Is].EqualTo(0))
        Assert.That(gdtFK26_Seqsk.Rows.Count, [Is].EqualTo(0))
    End Sub

End Class
