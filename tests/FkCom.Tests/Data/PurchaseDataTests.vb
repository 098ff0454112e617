Imports NUnit.Framework

''' <summary>Purchase slips (CLS_D31_Sir) against the database of db/setup.sh, in a company of their own ("9031").</summary>
<TestFixture>
Public Class PurchaseDataTests

    Private Const C_KAI As String = "9031"
    Private Const C_MNT As String = "2024/04/25 10:00:00"
    ''' <summary>
    ''' Clean clears these for company 9031 before and after each test, including the stock movement
    ''' table R31 and the payment schedule table R23 that the class writes.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"C05_SAIBAN", "C06_DENKU", "M42_SIRSK", "M52_HIN", "D21_HTU_HD", "D22_HTU_BD", "D31_SIR_HD", "D32_SIR_BD",
                                                   "R23_KESAI_YOTEI", "R31_SOUKO_HIN"}
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = Com01Tests.OpenDb()
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "0002"
        gunyINP_MIN_YMD = ""
        gunyINP_MAX_YMD = ""
        gunyTAX_LAST_LINE_NO = 999
        Clean()
        ' Numbering row for slip kind '1': last data number 300, so the next inserted purchase
        ' gets data number 301.
        m_cn.RunSql("INSERT INTO C05_SAIBAN (KAISYA_CD, DEN_BNR, SAIBANHOU, KIKAN, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES (@P1, '1', 2, '', 300, 800, 1, 0)", 0, C_KAI)
        ' Slip kind 110 counts quantity and stock with sign 1; 995 counts neither.
        m_cn.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, SUR_FUGO, ZAIK_FUGO) VALUES (@P1, '110', '仕入', 1, 1), (@P1, '995', '消費税', 0, 0)", 0, C_KAI)
        ' Payee S1 with closing type 2, collection code K1 and counter 4; GetOneDenpyo reads that
        ' counter into CNTER_Sir.
        m_cn.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM, SIME_TYPE, KAISYU_CD_TUDO, CNTER) VALUES (@P1, 'S1', '仕入先一', 2, 'K1', 4)", 0, C_KAI)
        ' H1 needs stock (ZAIKO_YOUHI 1) and H2 does not, so only H1's line moves stock.
        m_cn.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, ZAIKO_YOUHI) VALUES (@P1, 'H1', '在庫品', 1), (@P1, 'H2', '消耗品', 0)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, SIRSK_CD) VALUES (@P1, 31, '       41', 'S1')", 0, C_KAI)
        m_cn.RunSql("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HMEI_SEQ, LINE_NO, HIN_CD, SUR, JUR) VALUES (@P1, 31, 1, 1, 'H1', 10, 5)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, SIHSK_CD, HDATA_NO, HTU_NO, JYU_NO, SIME_YMD, GENKAKE_FL, APPROVAL_FL, KEIJO_FL, CNTER) " &
                    "VALUES (@P1, 51, 61, '20240410', 'S1', 'S1', 31, '       41', '         ', '20240410', 1, 1, 0, 0)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, SOUKO_CD, HIN_CD, SUR, JUR, KIN, ZEIOFF, ZEI, HDATA_NO, HTU_NO, HMEI_SEQ, JYU_NO, CNTER) VALUES " &
                    "(@P1, 51, 1, 1, '110', 'W1', 'H1', 6, 3, 600, 600, 60, 31, '       41', 1, '         ', 0), " &
                    "(@P1, 51, 2, 2, '110', 'W1', 'H2', 2, 0, 200, 200, 20, 0, '         ', 0, '         ', 0)", 0, C_KAI)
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
    ''' Returns each row as its values joined by '|', decimals without trailing zeros (6.00 as 6)
    ''' and other values as trimmed text, or an empty array when the query fails; the one parameter
    ''' passed is this company's code.
    ''' </summary>
    Private Function Rows(ByVal PI_Sql As String) As String()
        Dim ds As New DataSet
        If m_cn.ExecuteAdapter(PI_Sql, ds, "", C_KAI) <> Com01Def.Com01Err.Ok Then Return {}
        Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CDec(v).ToString("0.##"), CStr(v).Trim)))).ToArray
    End Function

    ''' <summary>
    ''' Collection rule for the schedules: split Over at base 500, the first part one month on at
    ''' day 10 with kind 2, the rest two months on at day 99 with kind 4.
    ''' </summary>
    Private Function Kaisyu() As CLS_M23_Kaisyu.gtypKaisyu
        Dim k As New CLS_M23_Kaisyu.gtypKaisyu
        k.Initialize()
        k.HAIBUN_HOU_FL = genmHaibunHouFl.Over
        k.KIJUN_KIN = 500
        k.KAISYU_SYU_FL_1 = 2 : k.KAISYU_MON_1 = 1 : k.KAISYU_DAY_1 = 10
        k.KAISYU_SYU_FL_2 = 4 : k.KAISYU_MON_2 = 2 : k.KAISYU_DAY_2 = 99
        Return k
    End Function

    <Test>
    Public Sub Purchase_Approved_PostsStock_ArrivalOfTheOrder_AndPaymentSchedule_ThenALineDeleted()
        Dim cls As New CLS_D31_Sir(m_cn)
        Dim lst As New List(Of CLS_D31_Sir.gtypSirHd)
        Dim msg As String = ""
        cls.m_Joken.Initialize()
        ' From and to are both 61, so the list holds only slip 61, which is data number 51.
        cls.m_Joken.DenNo_Fr = "61"
        cls.m_Joken.DenNo_To = "61"
        Assert.That(cls.GetDenpyoLst(lst, msg, True), [Is].EqualTo(0), msg)
        Assert.That(lst.Single.DATA_NO, [Is].EqualTo(51))

        ' Approved in the caller's transaction (part 032): posted, with the payee's pay-each-time schedule made anew.
        Dim hd As New CLS_D31_Sir.gtypSirHd
        ' The test opens the transaction itself and passes False to the update below, then commits
        ' the update's writes itself.
        Assert.That(m_cn.BeginTrans(), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(cls.GetOneDenpyo(51, hd, msg, False), [Is].EqualTo(0), msg)
        ' Padded numbers come back trimmed, the blank order-receipt number as an empty string, and
        ' the payee's counter 4 as CNTER_Sir.
        Assert.That({hd.HTU_NO, hd.JYU_NO, hd.KAISYU_CD_TUDO}, [Is].EqualTo({"41", "", "K1"}))
        Assert.That(hd.SIME_TYPE, [Is].EqualTo(genmSimeType.Tudo))
        Assert.That(hd.CNTER_Sir, [Is].EqualTo(4))
        hd.APPROVAL_FL = genmApprovalFl.EndApprove
        hd.KEIJO_FL = genmKeijoFl.Sumi
        hd.AutoMake_KesaiYoteiData = CLS_D31_Sir.enmAutoMakeKesaiYotei.ReMake
        hd.GokeiKin_for_KesaiYoteiData = 880
        hd.UtiKaikKin_for_KesaiYoteiData = 880
        hd.KaisyuMstRec = Kaisyu()
        ' Each line is flagged for update, so both lines go through the update.
        For i As Integer = 0 To hd.Bd.Count - 1
            Dim b = hd.Bd(i) : b.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd : hd.Bd(i) = b
        Next
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, False, msg, True), [Is].EqualTo(0), msg)
        m_cn.Commit()

        ' Only H1 moves stock: warehouse W1, slip kind 1, quantity 6, amount 600.
        Assert.That(Rows("SELECT SOUKO_CD, HIN_CD, DEN_BNR_CD, SUR, ZEIOFF FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1"), [Is].EqualTo({"W1|H1|1|6|600"}), "stocked product in")
        ' The order line gets the slip line's quantity 6, its JUR 3 and flag 1; 6 of the 10
        ' ordered have arrived.
        Assert.That(Rows("SELECT NYUUKA_SUR, NYUUKA_JUR, NYUUKA_FL FROM D22_HTU_BD WHERE KAISYA_CD = @P1"), [Is].EqualTo({"6|3|1"}), "the order arrived in part")
        ' 880 over base 500: 500 is paid at 20240510 (one month after 20240410, day 10) with kind
        ' 2, and the remaining 380 at 20240699 with kind 4.
        Assert.That(Rows("SELECT SIME_YMD, KESAI_YMD, KESAI_SYU_FL, KESAI_KIN, UTI_KAIK_KIN FROM R23_KESAI_YOTEI WHERE KAISYA_CD = @P1 AND DATA_NO = 51 ORDER BY KESAI_YMD"),
                    [Is].EqualTo({"20240410|20240510|2|500|500", "20240410|20240699|4|380|380"}), "over the base amount paid later")
        Dim rd As New CLS_D31_Sir.gtypSirHd
        Assert.That(cls.GetOneDenpyo(51, rd, msg, False), [Is].EqualTo(0), msg)
        Assert.That({CInt(rd.KEIJO_FL), rd.CNTER, rd.LINE_CNT}, [Is].EqualTo({1, 1, 2}))

        ' The ordered line deleted: stock out again, the order waits for its arrival again.
        Dim d0 = rd.Bd(0) : d0.KousinSiji = CLS_D31_Sir.enmKouSiji.Del : rd.Bd(0) = d0
        ' DeleteOnly removes the schedule without making it again; this call passes True with no
        ' transaction open.
        rd.AutoMake_KesaiYoteiData = CLS_D31_Sir.enmAutoMakeKesaiYotei.DeleteOnly
        Assert.That(cls.UpdateOneDenpyo(rd, C_MNT, True, msg, True), [Is].EqualTo(0), msg)
        Assert.That(Rows("SELECT SUR FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1"), [Is].Empty)
        Assert.That(Rows("SELECT NYUUKA_SUR, NYUUKA_FL FROM D22_HTU_BD WHERE KAISYA_CD = @P1"), [Is].EqualTo({"0|0"}))
        Assert.That(Rows("SELECT KESAI_KIN FROM R23_KESAI_YOTEI WHERE KAISYA_CD = @P1"), [Is].Empty)
        Assert.That(Rows("SELECT MEI_SEQ FROM D32_SIR_BD WHERE KAISYA_CD = @P1"), [Is].EqualTo({"2"}))
    End Sub

    <Test>
    Public Sub LumpTaxSlip_AddedWithANumber_FoundByPayeeAndClosing_ChangedAndDeleted_WithTheClosingSchedule()
        Dim cls As New CLS_D31_Sir(m_cn)
        Dim hd As New CLS_D31_Sir.gtypSirHd
        hd.Initialize()
        hd.KAISYA_CD = C_KAI
        hd.DEN_NO = 999999999
        hd.DEN_YMD = "20240430"
        hd.SIHSK_CD = "S1"
        hd.SIRSK_CD = "S1"
        hd.SIME_YMD = "20240499"
        hd.GENKAKE_FL = genmGenKakeFl.Kake
        hd.KEIJO_FL = genmKeijoFl.Sumi
        For Each d In {"995", "997"}
            Dim b As New CLS_D31_Sir.gtypSirBd
            b.Initialize()
            ' Two tax lines, kinds 995 and 997, each with tax 80 and line numbers 999 and 1000.
            b.MEI_SEQ = hd.Bd.Count + 1 : b.LINE_NO = 999 + hd.Bd.Count : b.DENKU_CD = d : b.HIN_CD = "ZEI" : b.ZEIRIT = 10 : b.IKKATUZEI = 80
            b.KousinSiji = CLS_D31_Sir.enmKouSiji.Add
            hd.Bd.Add(b)
        Next
        Dim msg As String = "", wrn As String = ""

        ' Added in the closing's transaction, the payee locked by the caller (part 016).
        m_cn.BeginTrans()
        ' The payee is locked with its counter 4 inside the test's transaction before the tax slip
        ' and the closing's schedule are written.
        Assert.That(cls.Lock_M42_SIRSK(C_KAI, "S1", msg, 4), [Is].EqualTo(0), msg)
        Assert.That(cls.InsertOneDenpyo_IkkatuZei(hd, C_MNT, False, msg, wrn, False), [Is].EqualTo(0), msg)
        Assert.That(cls.Delete_R23_KESAI_YOTEI(C_KAI, "S1", "20240430", msg), [Is].EqualTo(0), msg)
        ' The closing's schedule for total 1000, split 700 and 300, is made with the Over rule at
        ' base 500.
        Assert.That(cls.InsertKesaiYoteiDataToDB(C_KAI, "S1", "20240430", 1000, 700, 300, Kaisyu(), C_MNT, False, msg, 0), [Is].EqualTo(0), msg)
        m_cn.Commit()
        ' Data number 300 plus one; the given slip number is kept, and total 160 is the two tax
        ' lines' 80 each.
        Assert.That(hd.DATA_NO, [Is].EqualTo(301), "numbered from C05_SAIBAN")
        Assert.That(Rows("SELECT DATA_NO, DEN_NO, TOTAL_KIN FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 301"), [Is].EqualTo({"301|999999999|160"}))
        Assert.That(Rows("SELECT DATA_NO FROM C05_SAIBAN WHERE KAISYA_CD = @P1"), [Is].EqualTo({"301"}))
        ' 1000 over base 500 gives two parts of 500, each split 70:30 like 700 and 300, so 350 and
        ' 150; the closing's rows carry data number 0.
        Assert.That(Rows("SELECT DATA_NO, SIME_YMD, KESAI_KIN, UTI_KAIK_KIN, UTI_MIHA_KIN FROM R23_KESAI_YOTEI WHERE KAISYA_CD = @P1 ORDER BY KESAI_YMD"),
                    [Is].EqualTo({"0|20240499|500|350|150", "0|20240499|500|350|150"}), "the closing's schedule split in its amounts' shares")
        Assert.That(Rows("SELECT COUNT(*) FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1"), [Is].EqualTo({"0"}), "a tax slip moves no stock")

        Dim lst As New List(Of CLS_D31_Sir.gtypSirHd)
        Dim cond As New CLS_D31_Sir.gtypSearchIkkatuzeiCond
        cond.Initialize()
        cond.SihskCd = "S1"
        cond.SimeYmd = "20240430"
        cond.GenkakeFl = genmGenKakeFl.Kake
        ' No slip of kind 996 exists for this payee and closing, so the search gives 15; an empty
        ' kind finds the one slip.
        cond.DenkuCd = "996"
        Assert.That(cls.GetDenpyoLst_IkkatuZei(cond, lst, msg), [Is].EqualTo(15), "no prepayment tax slip")
        cond.DenkuCd = ""
        Assert.That(cls.GetDenpyoLst_IkkatuZei(cond, lst, msg), [Is].EqualTo(0), msg)
        Dim one As CLS_D31_Sir.gtypSirHd = lst.Single.Clone
        Assert.That(one.Bd.Select(Function(b) b.DENKU_CD), [Is].EqualTo({"995", "997"}))

        Assert.That(cls.UpdateOneDenpyo(one, C_MNT, True, msg), [Is].EqualTo(-255), "not through the normal update")
        Dim u = one.Bd(1) : u.IKKATUZEI = 90 : u.KousinSiji = CLS_D31_Sir.enmKouSiji.Upd : one.Bd(1) = u
        Assert.That(cls.UpdateOneDenpyo_IkkatuZei(one, C_MNT, True, msg, True), [Is].EqualTo(0), msg)
        Assert.That(Rows("SELECT TOTAL_KIN, CNTER FROM D31_SIR_HD WHERE KAISYA_CD = @P1 AND DATA_NO = 301"), [Is].EqualTo({"170|1"}))

        ' The copy still has counter 0 while the stored slip has 1, so the counter is raised to
        ' match before the delete.
        one.CNTER += 1
        Assert.That(cls.DeleteOneDenpyo_IkkatuZei(one, C_MNT, True, msg, False), [Is].EqualTo(0), msg)
        Assert.That(cls.GetDenpyoLst_IkkatuZei(cond, lst, msg), [Is].EqualTo(15), "deleted")
        Assert.That(Rows("SELECT COUNT(*) FROM D32_SIR_BD WHERE KAISYA_CD = @P1 AND DATA_NO = 301"), [Is].EqualTo({"0"}))
    End Sub

    <Test>
    Public Sub Purchase_Update_PayeeOrSlipChangedDeletedOrHeldElsewhere_IsRefused()
        Dim cls As New CLS_D31_Sir(m_cn)
        Dim hd As New CLS_D31_Sir.gtypSirHd
        Dim msg As String = ""
        ' No slip 52 gives 15, and no payee S9 gives -150 from Lock_M42_SIRSK.
        Assert.That(cls.GetOneDenpyo(52, hd, msg, False), [Is].EqualTo(15), "no such slip")
        Assert.That(cls.GetOneDenpyo(51, hd, msg, False), [Is].EqualTo(0), msg)
        Assert.That(cls.Lock_M42_SIRSK(C_KAI, "S9", msg), [Is].EqualTo(-150), "no such payee")

        ' The payee's counter goes to 5 elsewhere, so the slip's CNTER_Sir of 4 is stale and the
        ' update gives -100; raising CNTER_Sir to 5 lets the later checks reach the slip itself.
        m_cn.RunSql("UPDATE M42_SIRSK SET CNTER = CNTER + 1 WHERE KAISYA_CD = @P1", 0, C_KAI)
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(-100), "payee changed elsewhere")
        hd.CNTER_Sir += 1

        Dim other = Com01Tests.OpenDb()
        Try
            other.BeginTrans()
            Dim ds As New DataSet
            ' The other connection takes an update lock on slip 51's header in its open
            ' transaction, and while it is held the update gives -255.
            other.ExecuteAdapter("SELECT CNTER FROM D31_SIR_HD WITH (UPDLOCK) WHERE KAISYA_CD = @P1 AND DATA_NO = 51", ds, "", C_KAI)
            Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(-255), "held by another terminal")
            other.RollBack()
        Finally
            ' Close sits in Finally so the other connection is ended even when the assertion
            ' fails.
            other.Close()
        End Try

        ' A header counter raised elsewhere gives -100, and a deleted header gives -150.
        m_cn.RunSql("UPDATE D31_SIR_HD SET CNTER = CNTER + 1 WHERE KAISYA_CD = @P1", 0, C_KAI)
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(-100), "changed elsewhere")
        m_cn.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = @P1", 0, C_KAI)
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(-150), "deleted elsewhere")
        ' None of the refused updates wrote stock rows.
        Assert.That(Rows("SELECT COUNT(*) FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1"), [Is].EqualTo({"0"}), "nothing written")
    End Sub

End Class
