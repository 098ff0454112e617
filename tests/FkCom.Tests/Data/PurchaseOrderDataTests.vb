Imports NUnit.Framework

''' <summary>Purchase order slips (CLS_D21_Htu) against the database of db/setup.sh, in a company of their own ("9021").</summary>
<TestFixture>
Public Class PurchaseOrderDataTests

    ''' <summary>
    ''' Every row this fixture writes carries this KAISYA_CD, so Clean can delete exactly the
    ''' fixture's own rows and nothing else.
    ''' </summary>
    Private Const C_KAI As String = "9021"
    Private Const C_MNT As String = "2024/04/10 10:00:00"
    ''' <summary>
    ''' Clean empties these tables for C_KAI before and after each test. The list covers every table
    ''' SetUp fills, plus D31_SIR_HD.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"D21_HTU_HD", "D22_HTU_BD", "D31_SIR_HD", "D32_SIR_BD", "D06_JYU_HD", "M42_SIRSK", "M52_HIN"}
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = Com01Tests.OpenDb()
        ' gcnnMain, gstrKaiCd, gstrInpMan and the date bounds are process-wide globals, so each
        ' test sets them again instead of relying on values left by another fixture.
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "0002"
        ' With both bounds empty, no slip is refused for its date. The second test sets the lower
        ' bound and puts it back to empty.
        gunyINP_MIN_YMD_JYUHTU = ""
        gunyINP_MAX_YMD_JYUHTU = ""
        ' Clean runs before the inserts, so a row left over from an aborted run cannot collide
        ' with the fixed keys used below.
        Clean()
        ' These supplier values come back through the list query. With order 5's CNTER of 3, slip
        ' 31's row gives {2, 1, 7, 3}.
        m_cn.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM, KNG_HSU_FL, TAX_HSU_FL, CNTER) VALUES (@P1, 'S1', '仕入先一', 2, 1, 7)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, TANI_JUR, ZAIKO_YOUHI) VALUES (@P1, 'H1', '商品一', 1.5, 1)", 0, C_KAI)
        ' JYU_NO is stored padded with leading spaces, yet both the list and GetOneDenpyo return
        ' it trimmed as "55".
        m_cn.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, CNTER) VALUES (@P1, 5, '       55', 3)", 0, C_KAI)
        ' Slip 31 is tied to order 5 and has a delivery date. Slip 32 has no order (JDATA_NO 0,
        ' blank JYU_NO) and an empty NOUKI_YMD. Both start at CNTER 0.
        m_cn.RunSql("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, JDATA_NO, JYU_NO, DEN_YMD, NOUKI_YMD, SIRSK_CD, SIRSK_NM1, APPROVAL_FL, CNTER) VALUES " &
                    "(@P1, 31, '       41', 5, '       55', '20240401', '20240420', 'S1', '仕入先一', 1, 0), " &
                    "(@P1, 32, '       42', 0, '         ', '20240402', '', 'S1', '仕入先一', 1, 0)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HMEI_SEQ, LINE_NO, HIN_CD, SUR, TANKA, KIN, ZEIRIT, JYU_NO, CNTER) VALUES " &
                    "(@P1, 31, 1, 1, 'H1', 10, 100, 1000, 10, '       55', 0), (@P1, 31, 2, 2, 'H1', 4, 100, 400, 10, '       55', 0)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, HDATA_NO, HMEI_SEQ) VALUES (@P1, 1, 1, 31, 2)", 0, C_KAI)
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Clean still needs m_cn, so it must run before Close.
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    <Test>
    Public Sub PurchaseOrder_FoundByNumber_ReadWithLines_ApprovedWithLinesChanged()
        Dim cls As New CLS_D21_Htu(m_cn)
        Dim lst As New List(Of CLS_D21_Htu.gtypHtuHd)
        Dim msg As String = ""
        ' Initialize clears any earlier conditions before only the number range and sort order are
        ' set.
        cls.m_Joken.Initialize()
        ' Unpadded bounds still find the slips stored as '       41' and '       42'.
        cls.m_Joken.HtuNo_Fr = "41"
        cls.m_Joken.HtuNo_To = "42"
        ' Date descending puts slip 32 (20240402) ahead of slip 31 (20240401), which fixes the
        ' order the next assertion expects.
        cls.m_Joken.OrderBy = "HH.DEN_YMD DESC, HH.HDATA_NO DESC"
        Assert.That(cls.GetDenpyoLst(lst, msg, True), [Is].EqualTo(0), msg)
        ' Slip 32 has no order, so its JYU_NO reads as an empty string and yields "42/".
        Assert.That(lst.Select(Function(h) h.HTU_NO & "/" & h.JYU_NO), [Is].EqualTo({"42/", "41/55"}))
        Assert.That(lst(1).SIRSK_RM, [Is].EqualTo("仕入先一"))
        Assert.That({lst(1).KNG_HSU_FL, lst(1).TAX_HSU_FL, lst(1).CNTER_Sir, lst(1).CNTER_Jyu}, [Is].EqualTo({2, 1, 7, 3}))

        Dim hd As New CLS_D21_Htu.gtypHtuHd
        Assert.That(m_cn.BeginTrans(), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(cls.GetOneDenpyo(31, hd, msg, False), [Is].EqualTo(0), msg)
        Assert.That(hd.Bd.Select(Function(b) b.RelaySirMeiCnt), [Is].EqualTo({0, 1}), "the second line is purchased")
        ' Hin_TANI_JUR and Hin_ZAIKO_YOUHI are joined in from M52_HIN row H1, where the stored 1
        ' reads back as genmZaikoYouhi.Does.
        Assert.That(hd.Bd(0).Hin_TANI_JUR, [Is].EqualTo(1.5D))
        Assert.That(hd.Bd(0).Hin_ZAIKO_YOUHI, [Is].EqualTo(genmZaikoYouhi.Does))
        hd.APPROVAL_FL = genmApprovalFl.Back
        hd.APPROVER_CD = gstrInpMan
        Dim b0 = hd.Bd(0) : b0.SUR = 12 : b0.KousinSiji = CLS_D21_Htu.enmKouSiji.Upd : hd.Bd(0) = b0
        Dim b1 = hd.Bd(1) : b1.KousinSiji = CLS_D21_Htu.enmKouSiji.Del : hd.Bd(1) = b1
        Dim b2 As New CLS_D21_Htu.gtypHtuBd
        b2.Initialize()
        ' The new line takes HMEI_SEQ 3 but LINE_NO 2, the position of the deleted line. Its
        ' ZEIRIT of 8 differs from the stored 10, which shows the rate is saved per line.
        b2.HMEI_SEQ = 3 : b2.LINE_NO = 2 : b2.HIN_CD = "H1" : b2.SUR = 1 : b2.ZEIRIT = 8 : b2.KousinSiji = CLS_D21_Htu.enmKouSiji.Add
        hd.Bd.Add(b2)
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, False, msg), [Is].EqualTo(0), msg)
        m_cn.Commit()

        Dim rd As New CLS_D21_Htu.gtypHtuHd
        Assert.That(cls.GetOneDenpyo(31, rd, msg, False), [Is].EqualTo(0), msg)
        ' APPROVAL_FL reads back as 2 (Back), and CNTER rises from 0 to 1.
        Assert.That({CInt(rd.APPROVAL_FL), rd.CNTER}, [Is].EqualTo({2, 1}))
        ' Header fields left untouched in hd keep their SetUp values, and the numbers come back
        ' trimmed.
        Assert.That({rd.HTU_NO, rd.JYU_NO, rd.NOUKI_YMD}, [Is].EqualTo({"41", "55", "20240420"}), "the numbers and dates kept")
        Assert.That(rd.Bd.Select(Function(b) b.HMEI_SEQ & ":" & b.SUR.ToString("0") & ":" & b.ZEIRIT.ToString("0")), [Is].EqualTo({"1:12:10", "3:1:8"}))
    End Sub

    <Test>
    Public Sub PurchaseOrder_Update_ChangedDeletedHeldOrOutOfTheDates_IsRefused()
        Dim cls As New CLS_D21_Htu(m_cn)
        Dim hd As New CLS_D21_Htu.gtypHtuHd
        Dim msg As String = ""
        ' 15 is the result when no header row has that HDATA_NO.
        Assert.That(cls.GetOneDenpyo(33, hd, msg, False), [Is].EqualTo(15), "no such order")
        ' This read gives hd a CNTER of 0, which every update below carries and is checked
        ' against.
        Assert.That(cls.GetOneDenpyo(32, hd, msg, True), [Is].EqualTo(0), msg)

        ' Slip 32 is dated 20240402, before this lower bound, so the update gives -255 and msg
        ' shows the bound as 2024/04/03.
        gunyINP_MIN_YMD_JYUHTU = "20240403"
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(-255))
        Assert.That(msg, Does.Contain("2024/04/03"))
        ' The bound is cleared so the following checks depend only on locking and CNTER.
        gunyINP_MIN_YMD_JYUHTU = ""

        ' A second connection plays another terminal. Its UPDLOCK inside an open transaction holds
        ' row 32 until RollBack, so the update through m_cn also gives -255.
        Dim other = Com01Tests.OpenDb()
        Try
            other.BeginTrans()
            Dim ds As New DataSet
            other.ExecuteAdapter("SELECT CNTER FROM D21_HTU_HD WITH (UPDLOCK) WHERE KAISYA_CD = @P1 AND HDATA_NO = 32", ds, "", C_KAI)
            Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(-255), "held by another terminal")
            other.RollBack()
        Finally
            other.Close()
        End Try

        ' Raising CNTER makes the stored value (1) differ from the 0 held in hd, which gives -100.
        m_cn.RunSql("UPDATE D21_HTU_HD SET CNTER = CNTER + 1 WHERE KAISYA_CD = @P1 AND HDATA_NO = 32", 0, C_KAI)
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(-100), "changed elsewhere")
        ' Once the row is gone, the same stale hd gives -150.
        m_cn.RunSql("DELETE FROM D21_HTU_HD WHERE KAISYA_CD = @P1 AND HDATA_NO = 32", 0, C_KAI)
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(-150), "deleted elsewhere")
    End Sub

End Class
