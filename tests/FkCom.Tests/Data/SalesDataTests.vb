Imports NUnit.Framework

''' <summary>Sales slips (part 025's CLS_D11_Uri) written to the database of db/setup.sh, in a company of their own ("9011").</summary>
<TestFixture>
Public Class SalesDataTests

    ''' <summary>
    ''' As in the other data fixtures, a KAISYA_CD of its own lets Clean remove every row a test
    ''' created.
    ''' </summary>
    Private Const C_KAI As String = "9011"
    Private Const C_MNT As String = "2024/04/10 10:00:00"
    ''' <summary>
    ''' Besides the slip tables, this list holds the shipment, receivable, stock, collection and log
    ''' tables the class writes as side effects, so each test starts with none of them for C_KAI.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"C05_SAIBAN", "C06_DENKU", "M32_TOKSK", "M52_HIN", "M53_SOUKO_HIN", "D06_JYU_HD", "D07_JYU_BD",
                                                   "D08_JYU_SYUKKA", "D11_URI_HD", "D12_URI_BD", "DR11_URI_HD_LOG", "DR12_URI_BD_LOG", "R11_URINYUKN",
                                                   "R12_SEIQ", "R13_KAISYU_YOTEI", "R14_URINYUKNMAE", "R31_SOUKO_HIN", "DM13_SYUKKA", "M29_TANTO",
                                                   "D21_HTU_HD", "D22_HTU_BD"}
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = Com01Tests.OpenDb()
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "0001"
        gstrTanmatuName = "テスト端末"
        ' With gunyRIREKI_KBN set to Yes, the first test expects one DR11_URI_HD_LOG row for each
        ' add, change and delete. TearDown sets it back to No for other fixtures.
        gunyRIREKI_KBN = genmRirekiKbn.Yes
        gunyINP_MIN_YMD = ""
        gunyINP_MAX_YMD = ""
        ' 999 matches the LINE_NO of the lump-tax line in the last test.
        gunyTAX_LAST_LINE_NO = 999
        Clean()
        ' The numbering row holds DATA_NO 200 and DEN_NO 700, so the first inserted slip gets 201
        ' and 701.
        m_cn.RunSql("INSERT INTO C05_SAIBAN (KAISYA_CD, DEN_BNR, SAIBANHOU, KIKAN, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES (@P1, '5', 2, '', 200, 700, 1, 0)", 0, C_KAI)
        ' Every line built by Line uses kind 510. With ZAIK_FUGO -1, the stock sums the tests read
        ' come out negative: selling 3 + 2 gives -5.
        m_cn.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, SUR_FUGO, ZAIK_FUGO, URIK_FUGO, MUKE_FUGO) VALUES (@P1, '510', '掛売上', 1, -1, 1, 0)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, SEQSK_CD, TOKSK_RM, CNTER) VALUES (@P1, 'T1', 'T1', '得意先', 0)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, ZAIKO_YOUHI) VALUES (@P1, 'H1', '商品1', 1)", 0, C_KAI)
        ' 0001 is the TAN_CD of every slip here. The approval test sets limits on this row.
        m_cn.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM) VALUES (@P1, '0001', '担当', '担当')", 0, C_KAI)
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Reset before Clean so other fixtures sharing the global do not write history rows.
        gunyRIREKI_KBN = genmRirekiKbn.No
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    Private Function One(ByVal PI_Sql As String) As Object
        Dim ds As New DataSet
        m_cn.ExecuteAdapter(PI_Sql, ds, "", C_KAI)
        Return ds.Tables(0).Rows(0)(0)
    End Function

    ''' <summary>
    ''' Line builds an Add line for H1 in warehouse S1 at 100 each and a rate of 10. For quantity 3
    ''' it gives KIN 300, ZEIOFF 300 and ZEI 30. MEI_SEQ and LINE_NO both equal PI_Seq.
    ''' </summary>
    Private Function Line(ByVal PI_Seq As Integer, ByVal PI_Sur As Decimal) As CLS_D11_Uri.gtypUriBd
        Dim b As New CLS_D11_Uri.gtypUriBd
        b.Initialize()
        b.MEI_SEQ = PI_Seq
        b.LINE_NO = PI_Seq
        b.DENKU_CD = "510"
        b.SOUKO_CD = "S1"
        b.HIN_CD = "H1"
        b.HIN_NM1 = "商品1"
        b.KAZEI_CD = "A2"
        b.ZEIRIT = 10
        b.SUR = PI_Sur
        b.TANKA = 100
        b.KIN = PI_Sur * 100
        b.ZEIOFF = PI_Sur * 100
        b.ZEI = PI_Sur * 10
        b.GENTANKA = 60
        b.INPMAN = "0001"
        b.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
        Return b
    End Function

    <Test>
    Public Sub Sale_OfAnOrderLine_AddedReadChangedDeleted_WithTotalsStockAndCollection()
        m_cn.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, CNTER) VALUES (@P1, 5, 55, 0)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, JYU_NO, SUR) VALUES (@P1, 5, 1, 55, 3)", 0, C_KAI)
        Dim cls As New CLS_D11_Uri(m_cn)
        Dim hd As New CLS_D11_Uri.gtypUriHd
        hd.Initialize()
        hd.KAISYA_CD = C_KAI
        hd.DEN_YMD = "20240405"
        hd.SEQSK_CD = "T1"
        hd.TOKSK_CD = "T1"
        hd.TOKSK_NM1 = "得意先"
        hd.TAN_CD = "0001"
        hd.SIME_YMD = "20240420"
        hd.KEIJO_FL = genmKeijoFl.Sumi
        hd.APPROVAL_FL = genmApprovalFl.EndApprove
        hd.CNTER_Tok = 0
        hd.INPMAN = "0001"
        ' With ReMake, a collection row is written from the 550 total and these settings. The test
        ' expects SIME_YMD 20240420 to become KAISYU_YMD 20240599.
        hd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake
        hd.GokeiKin_for_KaisyuYoteiData = 550
        hd.KaisyuMstRec.KAISYU_SYU_FL_1 = 2
        hd.KaisyuMstRec.KAISYU_MON_1 = 1
        hd.KaisyuMstRec.KAISYU_DAY_1 = 99
        Dim b1 = Line(1, 3)
        b1.JDATA_NO = 5
        b1.JYU_NO = "55"
        b1.JMEI_SEQ = 1
        b1.CNTER_Jyu = 0
        ' SYUKKA_FL All marks the whole order line as shipped. The next assertions read it back on
        ' D07_JYU_BD and as 3 in D08_JYU_SYUKKA.
        b1.SYUKKA_FL = genmSyukkaFl.All
        hd.Bd.Add(b1)
        hd.Bd.Add(Line(2, 2))
        Dim msg As String = "", wrn As String = ""

        ' Success (0) also writes the numbers taken from C05_SAIBAN back into hd.DATA_NO and
        ' hd.DEN_NO.
        Assert.That(cls.InsertOneDenpyo(hd, C_MNT, True, msg, wrn), [Is].EqualTo(0), msg)
        Assert.That({hd.DATA_NO, hd.DEN_NO}, [Is].EqualTo({201, 701}), "numbered from C05_SAIBAN")
        Assert.That(CInt(One("SELECT SYUKKA_FL FROM D07_JYU_BD WHERE KAISYA_CD = @P1")), [Is].EqualTo(CInt(genmSyukkaFl.All)), "order line shipped")
        Assert.That(CDec(One("SELECT SUM(URI_SUR) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = @P1")), [Is].EqualTo(3D))
        ' The receivables total is the two lines' ZEIOFF: 300 + 200 = 500.
        Assert.That(CDec(One("SELECT SUM(ZEIOFF) FROM R11_URINYUKN WHERE KAISYA_CD = @P1")), [Is].EqualTo(500D), "receivables")
        Assert.That(CDec(One("SELECT SUM(SUR) FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1")), [Is].EqualTo(-5D), "stock out")
        Assert.That(CStr(One("SELECT KAISYU_YMD FROM R13_KAISYU_YOTEI WHERE KAISYA_CD = @P1")), [Is].EqualTo("20240599"), "collected month end of the next month")

        Dim rd As New CLS_D11_Uri.gtypUriHd
        Assert.That(cls.GetOneDenpyo(201, rd, msg, False), [Is].EqualTo(0), msg)
        Assert.That(rd.Bd.Select(Function(b) b.SUR), [Is].EqualTo({3D, 2D}))

        ' Change line 2 and delete line 1 (its shipment goes with it); the totals follow.
        Dim d1 = rd.Bd(0)
        d1.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
        d1.SYUKKA_FL = genmSyukkaFl.Mi
        rd.Bd(0) = d1
        Dim u2 = rd.Bd(1)
        ' KIN and ZEIOFF are changed together with SUR, so the receivables total becomes 400.
        u2.SUR = 4
        u2.KIN = 400
        u2.ZEIOFF = 400
        u2.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
        rd.Bd(1) = u2
        ' DeleteOnly removes the collection row without writing a new one, so R13_KAISYU_YOTEI
        ' ends empty.
        rd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
        Assert.That(cls.UpdateOneDenpyo(rd, C_MNT, True, msg), [Is].EqualTo(0), msg)
        Dim rd2 As New CLS_D11_Uri.gtypUriHd
        Assert.That(cls.GetOneDenpyo(201, rd2, msg, False), [Is].EqualTo(0), msg)
        Assert.That(rd2.Bd.Select(Function(b) b.MEI_SEQ.ToString & ":" & b.SUR.ToString("0")), [Is].EqualTo({"2:4"}))
        Assert.That(CDec(One("SELECT SUM(ZEIOFF) FROM R11_URINYUKN WHERE KAISYA_CD = @P1")), [Is].EqualTo(400D))
        Assert.That(CDec(One("SELECT SUM(SUR) FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1")), [Is].EqualTo(-4D))
        Assert.That(CInt(One("SELECT COUNT(*) FROM D08_JYU_SYUKKA WHERE KAISYA_CD = @P1")), [Is].EqualTo(0))
        Assert.That(CInt(One("SELECT COUNT(*) FROM R13_KAISYU_YOTEI WHERE KAISYA_CD = @P1")), [Is].EqualTo(0))

        ' rd2 was read after the update and carries the raised CNTER. Deleting with the older rd
        ' would face the -100 shown in a later test.
        Assert.That(cls.DeleteOneDenpyo(rd2, C_MNT, True, msg), [Is].EqualTo(0), msg)
        Assert.That(cls.GetOneDenpyo(201, rd2, msg, False), [Is].EqualTo(15), "deleted")
        Assert.That(CInt(One("SELECT COUNT(*) FROM R11_URINYUKN WHERE KAISYA_CD = @P1")), [Is].EqualTo(0))
        Assert.That(CInt(One("SELECT COUNT(*) FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1")), [Is].EqualTo(0))
        ' One log header for each of the insert, the update and the delete.
        Assert.That(CInt(One("SELECT COUNT(*) FROM DR11_URI_HD_LOG WHERE KAISYA_CD = @P1")), [Is].EqualTo(3), "history of add, change, delete")
    End Sub

    <Test>
    Public Sub Sale_Update_DeletedLineLeavesTheStockApprovalTotal()
        ' 担当者の未承認上限 500: 300 + 400 では在庫に数えず、300 の行を消すと 400 で数える
        m_cn.RunSql("UPDATE M29_TANTO SET URI_NOT_APPROVAL_FL = 1, URI_NOT_APPROVAL_KIN = 500 WHERE KAISYA_CD = @P1", 0, C_KAI)
        ' With the approval slip use off, the result here turns on the person's limit set above.
        gunyURI_APPROVAL_DENPYO = genmSiyoKbn.SiyoOff
        Dim cls As New CLS_D11_Uri(m_cn)
        Dim hd As New CLS_D11_Uri.gtypUriHd
        hd.Initialize()
        hd.KAISYA_CD = C_KAI
        hd.DEN_YMD = "20240405"
        hd.SEQSK_CD = "T1"
        hd.TOKSK_CD = "T1"
        hd.TAN_CD = "0001"
        hd.APPROVAL_FL = genmApprovalFl.Request
        hd.Bd.Add(Line(1, 3))
        hd.Bd.Add(Line(2, 4))
        Dim msg As String = "", wrn As String = ""
        ' The two lines total 300 + 400 = 700, above the limit of 500, so the stock sum stays 0.
        Assert.That(cls.InsertOneDenpyo(hd, C_MNT, True, msg, wrn), [Is].EqualTo(0), msg)
        Assert.That(CDec(One("SELECT SUM(SUR) FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1")), [Is].EqualTo(0D), "700 is over the limit")
        Dim rd As New CLS_D11_Uri.gtypUriHd
        Assert.That(cls.GetOneDenpyo(hd.DATA_NO, rd, msg, False), [Is].EqualTo(0), msg)
        Dim d1 = rd.Bd(0)
        d1.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
        rd.Bd(0) = d1
        ' Only the 400 line remains, within the limit, so its 4 now count as stock out.
        Assert.That(cls.UpdateOneDenpyo(rd, C_MNT, True, msg), [Is].EqualTo(0), msg)
        Assert.That(CDec(One("SELECT SUM(SUR) FROM R31_SOUKO_HIN WHERE KAISYA_CD = @P1")), [Is].EqualTo(-4D))
    End Sub

    <Test>
    Public Sub Sale_OfLinesOfTwoOrders_ReadsEachLinesOwnOrderRelay()
        ' 受注 5 と 6 の各 1 行目に、別々の仕入先への発注
        For Each o As Object() In {New Object() {5, 301, "S5"}, New Object() {6, 302, "S6"}}
            m_cn.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, CNTER) VALUES (@P1, @P2, @P2, 0)", 0, C_KAI, o(0))
            m_cn.RunSql("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, JYU_NO, SUR) VALUES (@P1, @P2, 1, @P2, 3)", 0, C_KAI, o(0))
            m_cn.RunSql("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, JDATA_NO, SIRSK_CD) VALUES (@P1, @P2, @P3, @P4)", 0, C_KAI, o(1), o(0), o(2))
            m_cn.RunSql("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HMEI_SEQ, JDATA_NO, JMEI_SEQ) VALUES (@P1, @P2, 1, @P3, 1)", 0, C_KAI, o(1), o(0))
        Next
        Dim cls As New CLS_D11_Uri(m_cn)
        Dim hd As New CLS_D11_Uri.gtypUriHd
        hd.Initialize()
        hd.KAISYA_CD = C_KAI
        hd.DEN_YMD = "20240405"
        hd.SEQSK_CD = "T1"
        hd.TOKSK_CD = "T1"
        hd.TAN_CD = "0001"
        hd.JDATA_NO = 5
        hd.JYU_NO = "5"
        For Each j As Integer In {5, 6}
            ' j - 4 gives MEI_SEQ 1 for order 5 and 2 for order 6.
            Dim b = Line(j - 4, 1)
            b.JDATA_NO = j
            b.JYU_NO = CStr(j)
            b.JMEI_SEQ = 1
            hd.Bd.Add(b)
        Next
        Dim msg As String = "", wrn As String = ""
        Assert.That(cls.InsertOneDenpyo(hd, C_MNT, True, msg, wrn), [Is].EqualTo(0), msg)
        Dim rd As New CLS_D11_Uri.gtypUriHd
        Assert.That(cls.GetOneDenpyo(hd.DATA_NO, rd, msg, False), [Is].EqualTo(0), msg)
        Assert.That(rd.Bd.Select(Function(b) b.SIRSK_CD), [Is].EqualTo({"S5", "S6"}))
        Assert.That(rd.Bd.Select(Function(b) b.JyuRelayHtuMeiCnt), [Is].EqualTo({1, 1}))
    End Sub

    <Test>
    Public Sub SaleHeader_Clone_KeepsTheSourcesLineList()
        Dim hd As New CLS_D11_Uri.gtypUriHd
        hd.Initialize()
        hd.Bd.Add(Line(1, 3))
        ' held is the same list object as hd.Bd, standing for a grid bound to it.
        Dim held As List(Of CLS_D11_Uri.gtypUriBd) = hd.Bd
        Dim cp = hd.Clone()
        ' Adding through held after Clone must change hd but not cp.
        held.Add(Line(2, 2))
        Assert.That(hd.Bd, [Is].SameAs(held), "a grid bound to the list still edits the slip")
        Assert.That(cp.Bd.Select(Function(b) b.MEI_SEQ), [Is].EqualTo({1}), "the copy has its own lines")
    End Sub

    <Test>
    Public Sub Sale_Update_ChangedOrDeletedElsewhere()
        Dim cls As New CLS_D11_Uri(m_cn)
        Dim hd As New CLS_D11_Uri.gtypUriHd
        hd.Initialize()
        hd.KAISYA_CD = C_KAI
        hd.DEN_YMD = "20240405"
        hd.SEQSK_CD = "T1"
        hd.TOKSK_CD = "T1"
        hd.TAN_CD = "0001"
        hd.Bd.Add(Line(1, 1))
        Dim msg As String = "", wrn As String = ""
        Assert.That(cls.InsertOneDenpyo(hd, C_MNT, True, msg, wrn), [Is].EqualTo(0), msg)
        Dim rd As New CLS_D11_Uri.gtypUriHd
        ' The read gives rd the CNTER at insert time. Raising CNTER next makes rd stale.
        cls.GetOneDenpyo(hd.DATA_NO, rd, msg, True)
        m_cn.RunSql("UPDATE D11_URI_HD SET CNTER = CNTER + 1 WHERE KAISYA_CD = @P1", 0, C_KAI)
        Assert.That(cls.UpdateOneDenpyo(rd, C_MNT, True, msg), [Is].EqualTo(-100), "changed elsewhere")
        ' The delete of the vanished header gives -150, the same code UpdateOneDenpyo gives.
        m_cn.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = @P1", 0, C_KAI)
        Assert.That(cls.DeleteOneDenpyo(rd, C_MNT, True, msg), [Is].EqualTo(-150), "deleted elsewhere")
    End Sub

    <Test>
    Public Sub LumpTaxSale_AddedChangedDeleted_WithItsReceivables()
        Dim cls As New CLS_D11_Uri(m_cn)
        Dim hd As New CLS_D11_Uri.gtypUriHd
        hd.Initialize()
        hd.KAISYA_CD = C_KAI
        ' The lump-tax insert keeps this DEN_NO as given. It takes only DATA_NO from numbering
        ' (201).
        hd.DEN_NO = 999999999
        hd.DEN_YMD = "20240420"
        hd.SEQSK_CD = "T1"
        hd.TOKSK_CD = "T1"
        hd.TAN_CD = "0001"
        hd.SIME_YMD = "20240420"
        hd.KEIJO_FL = genmKeijoFl.Sumi
        hd.CNTER_Tok = 0
        ' Kind 991 exists only in this test; the row is removed by Clean through C06_DENKU.
        m_cn.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, URIK_FUGO) VALUES (@P1, '991', '消費税', 1)", 0, C_KAI)
        Dim b As New CLS_D11_Uri.gtypUriBd
        b.Initialize()
        ' The line carries only IKKATUZEI 120 and a rate, with no quantity or price. Its LINE_NO
        ' is 999.
        b.MEI_SEQ = 1 : b.LINE_NO = 999 : b.DENKU_CD = "991" : b.HIN_CD = "ZEI" : b.ZEIRIT = 10 : b.IKKATUZEI = 120
        hd.Bd.Add(b)
        Dim msg As String = "", wrn As String = ""
        Assert.That(cls.InsertOneDenpyo_IkkatuZei(hd, C_MNT, True, msg, wrn), [Is].EqualTo(0), msg)
        Assert.That({hd.DATA_NO, hd.DEN_NO}, [Is].EqualTo({201, 999999999}), "the data key numbered, the slip number kept")
        Assert.That(CDec(One("SELECT SUM(IKKATUZEI) FROM R11_URINYUKN WHERE KAISYA_CD = @P1")), [Is].EqualTo(120D))

        Dim rd As New CLS_D11_Uri.gtypUriHd
        Assert.That(cls.GetOneDenpyo(201, rd, msg, False), [Is].EqualTo(0), msg)
        ' The line is changed to 130 and marked Upd. The receivables total then follows to 130.
        Dim u = rd.Bd(0) : u.IKKATUZEI = 130 : u.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd : rd.Bd(0) = u
        Assert.That(cls.UpdateOneDenpyo_IkkatuZei(rd, C_MNT, True, msg), [Is].EqualTo(0), msg)
        Assert.That(CDec(One("SELECT SUM(IKKATUZEI) FROM R11_URINYUKN WHERE KAISYA_CD = @P1")), [Is].EqualTo(130D))

        ' Reading again picks up the CNTER raised by the update before the delete.
        Assert.That(cls.GetOneDenpyo(201, rd, msg, False), [Is].EqualTo(0), msg)
        Assert.That(cls.DeleteOneDenpyo_IkkatuZei(rd, C_MNT, True, msg), [Is].EqualTo(0), msg)
        Assert.That(cls.GetOneDenpyo(201, rd, msg, False), [Is].EqualTo(15), "deleted")
        Assert.That(CInt(One("SELECT COUNT(*) FROM R11_URINYUKN WHERE KAISYA_CD = @P1")), [Is].EqualTo(0))
    End Sub

End Class
