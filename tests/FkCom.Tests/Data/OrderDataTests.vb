Imports NUnit.Framework

''' <summary>Order slips (part 025's CLS_D06_Jyu) written to the database of db/setup.sh, in a company of their own ("9006": the class reads the company code as a number).</summary>
<TestFixture>
Public Class OrderDataTests

    Private Const C_KAI As String = "9006"
    Private Const C_MNT As String = "2024/04/10 10:00:00"
    ''' <summary>
    ''' Clean empties each of these tables for this company before and after every test, covering
    ''' numbering, estimates, order slips, their history and the warehouse items the insert creates.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"C05_SAIBAN", "D01_MIT_HD", "D02_MIT_BD", "D06_JYU_HD", "D07_JYU_BD", "D08_JYU_SYUKKA", "D09_JYU_ZAIKO",
                                                   "DR06_JYU_HD_LOG", "DR07_JYU_BD_LOG", "M53_SOUKO_HIN"}
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = Com01Tests.OpenDb()
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        gstrInpMan = "0001"
        gstrTanmatuName = "テスト端末"
        ' History writing is on for these tests, which is why the line log DR07 gets rows;
        ' TearDown turns it off again so it does not carry into other fixtures.
        gunyRIREKI_KBN = genmRirekiKbn.Yes
        gunyINP_MIN_YMD_JYUHTU = ""
        gunyINP_MAX_YMD_JYUHTU = ""
        gunyTAX_LAST_LINE_NO = 999
        Clean()
        ' Numbering row for slip kind '4': last data number 100 and last slip number 500, so the
        ' first order inserted gets 101 and 501.
        m_cn.RunSql("INSERT INTO C05_SAIBAN (KAISYA_CD, DEN_BNR, SAIBANHOU, KIKAN, DATA_NO, DEN_NO, MIN_NO, MAX_NO) VALUES (@P1, '4', 2, '', 100, 500, 1, 0)", 0, C_KAI)
    End Sub

    <TearDown>
    Public Sub TearDown()
        gunyRIREKI_KBN = genmRirekiKbn.No
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    ''' <summary>
    ''' Reads the first column of the first row as Integer; it serves for counts and also for single
    ''' stored values such as a flag or a number.
    ''' </summary>
    Private Function Count(ByVal PI_Sql As String, ByVal ParamArray PI_Vals() As Object) As Integer
        Dim ds As New DataSet
        m_cn.ExecuteAdapter(PI_Sql, ds, "", PI_Vals)
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Builds an order line to add: sequence and line number are both PI_Seq, unit price 100,
    ''' amounts made from the quantity at 10% tax, e.g. quantity 3 gives amount 300 and tax 30.
    ''' </summary>
    Private Function Line(ByVal PI_Seq As Integer, ByVal PI_HinCd As String, ByVal PI_Sur As Decimal) As CLS_D06_Jyu.gtypJyuBd
        Dim b As New CLS_D06_Jyu.gtypJyuBd
        b.Initialize()
        b.JMEI_SEQ = PI_Seq
        b.LINE_NO = PI_Seq
        b.DENKU_CD = "410"
        b.SOUKO_CD = "S1"
        b.HIN_CD = PI_HinCd
        b.HIN_NM1 = "品 " & PI_HinCd
        b.KAZEI_CD = "A2"
        b.ZEIRIT = 10
        b.SUR = PI_Sur
        b.TANKA = 100
        b.KIN = PI_Sur * 100
        b.ZEIOFF = PI_Sur * 100
        b.ZEI = PI_Sur * 10
        b.INPMAN = "0001"
        b.KousinSiji = CLS_D06_Jyu.enmKouSiji.Add
        Return b
    End Function

    <Test>
    Public Sub Order_FromEstimate_AddedReadChangedDeleted()
        ' Estimate 7 with one line and counter 0, for the order to relay from.
        m_cn.RunSql("INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, MIT_NO, CNTER) VALUES (@P1, 7, 70, 0)", 0, C_KAI)
        m_cn.RunSql("INSERT INTO D02_MIT_BD (KAISYA_CD, MDATA_NO, MMEI_SEQ, CNTER) VALUES (@P1, 7, 1, 0)", 0, C_KAI)
        Dim cls As New CLS_D06_Jyu(m_cn)
        Dim hd As New CLS_D06_Jyu.gtypJyuHd
        hd.Initialize()
        hd.KAISYA_CD = C_KAI
        hd.DEN_YMD = "20240401"
        hd.TOKSK_CD = "T1"
        hd.TOKSK_NM1 = "得意先"
        hd.MDATA_NO = 7
        hd.MIT_NO = "70"
        hd.CNTER_Mit = 0
        hd.INPMAN = "0001"
        Dim b1 = Line(1, "H1", 3)
        b1.MDATA_NO = 7
        b1.MMEI_SEQ_for_JyuSumiFlUpd = 1
        hd.Bd.Add(b1)
        hd.Bd.Add(Line(2, "H2", 5))
        Dim msg As String = "", wrn As String = ""

        Assert.That(cls.InsertOneDenpyo(hd, C_MNT, True, msg, wrn), [Is].EqualTo(0), msg)
        ' Both numbers come from the C05_SAIBAN row made in SetUp, each one higher: 100 to 101 and
        ' 500 to 501, and the row then keeps 101.
        Assert.That({hd.JDATA_NO, CInt(hd.JYU_NO)}, [Is].EqualTo({101, 501}), "numbered from C05_SAIBAN")
        Assert.That(Count("SELECT DATA_NO FROM C05_SAIBAN WHERE KAISYA_CD = @P1 AND DEN_BNR = '4'", C_KAI), [Is].EqualTo(101))
        ' Packs the relay flag and the counter into one value: 11 means flag 1 and the counter
        ' raised from 0 to 1.
        Assert.That(Count("SELECT JYU_RELAY_FL * 10 + CNTER FROM D01_MIT_HD WHERE KAISYA_CD = @P1", C_KAI), [Is].EqualTo(11), "estimate relayed")
        Assert.That(Count("SELECT JYU_SUMI_FL FROM D02_MIT_BD WHERE KAISYA_CD = @P1", C_KAI), [Is].EqualTo(1), "estimate line ordered")
        ' Two warehouse item rows are made, one for each of the lines' products H1 and H2.
        Assert.That(Count("SELECT COUNT(*) FROM M53_SOUKO_HIN WHERE KAISYA_CD = @P1", C_KAI), [Is].EqualTo(2), "warehouse items made")
        Assert.That(Count("SELECT COUNT(*) FROM DR07_JYU_BD_LOG WHERE KAISYA_CD = @P1", C_KAI), [Is].EqualTo(2), "line history")

        Dim rd As New CLS_D06_Jyu.gtypJyuHd
        Assert.That(cls.GetOneDenpyo(101, rd, msg, False), [Is].EqualTo(0), msg)
        Assert.That(rd.TOKSK_NM1, [Is].EqualTo("得意先"))
        Assert.That(rd.Bd.Select(Function(b) b.SUR), [Is].EqualTo({3D, 5D}))

        ' Change line 1, delete line 2, add line 3.
        Dim u1 = rd.Bd(0)
        u1.SUR = 4
        u1.KousinSiji = CLS_D06_Jyu.enmKouSiji.Upd
        rd.Bd(0) = u1
        Dim d2 = rd.Bd(1)
        d2.KousinSiji = CLS_D06_Jyu.enmKouSiji.Del
        rd.Bd(1) = d2
        rd.Bd.Add(Line(3, "H3", 6))
        Assert.That(cls.UpdateOneDenpyo(rd, C_MNT, True, msg), [Is].EqualTo(0), msg)
        Dim rd2 As New CLS_D06_Jyu.gtypJyuHd
        Assert.That(cls.GetOneDenpyo(101, rd2, msg, False), [Is].EqualTo(0), msg)
        Assert.That(rd2.Bd.Select(Function(b) b.JMEI_SEQ.ToString & ":" & b.SUR.ToString("0")), [Is].EqualTo({"1:4", "3:6"}))
        ' A successful update raises the header counter by one.
        Assert.That(rd2.CNTER, [Is].EqualTo(rd.CNTER + 1))

        Assert.That(cls.DeleteOneDenpyo(rd2, C_MNT, True, msg), [Is].EqualTo(0), msg)
        ' After the delete the slip reads as not found (15), its lines are gone and the estimate's
        ' relay flag is back to 0.
        Assert.That(cls.GetOneDenpyo(101, rd2, msg, False), [Is].EqualTo(15), "deleted")
        Assert.That(Count("SELECT COUNT(*) FROM D07_JYU_BD WHERE KAISYA_CD = @P1", C_KAI), [Is].EqualTo(0))
        Assert.That(Count("SELECT JYU_RELAY_FL FROM D01_MIT_HD WHERE KAISYA_CD = @P1", C_KAI), [Is].EqualTo(0), "estimate no longer relayed")
    End Sub

    <Test>
    Public Sub Order_Update_ChangedOrDeletedElsewhere()
        Dim cls As New CLS_D06_Jyu(m_cn)
        Dim hd As New CLS_D06_Jyu.gtypJyuHd
        hd.Initialize()
        hd.KAISYA_CD = C_KAI
        hd.DEN_YMD = "20240401"
        hd.Bd.Add(Line(1, "H1", 1))
        Dim msg As String = "", wrn As String = ""
        Assert.That(cls.InsertOneDenpyo(hd, C_MNT, True, msg, wrn), [Is].EqualTo(0), msg)
        Dim rd As New CLS_D06_Jyu.gtypJyuHd
        ' The counter read here is made stale by the direct update below, so the class's update
        ' refuses with ReadErr.
        cls.GetOneDenpyo(hd.JDATA_NO, rd, msg, True)
        m_cn.RunSql("UPDATE D06_JYU_HD SET CNTER = CNTER + 1 WHERE KAISYA_CD = @P1", 0, C_KAI)
        Assert.That(cls.UpdateOneDenpyo(rd, C_MNT, True, msg), [Is].EqualTo(CInt(Com01Def.Com01Err.ReadErr)), "changed elsewhere")
        ' With the header row gone, the delete gives Inv.
        m_cn.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = @P1", 0, C_KAI)
        Assert.That(cls.DeleteOneDenpyo(rd, C_MNT, True, msg), [Is].EqualTo(CInt(Com01Def.Com01Err.Inv)), "deleted elsewhere")
    End Sub

    <Test>
    Public Sub OrderHeaderAndLine_Clone_KeepTheSourcesLists()
        Dim b1 = Line(1, "H1", 3)
        ' Holds the line's stock list so the asserts can check by reference that Clone gives the
        ' copy a list of its own and leaves the source's list in place.
        Dim heldStock As List(Of CLS_D06_Jyu.gtypJyuZaiko) = b1.JyuZaikoLst
        Dim bCopy = b1.Clone()
        Assert.That(b1.JyuZaikoLst, [Is].SameAs(heldStock), "the line keeps its stock list")
        Assert.That(bCopy.JyuZaikoLst, [Is].Not.SameAs(heldStock))
        Dim hd As New CLS_D06_Jyu.gtypJyuHd
        hd.Initialize()
        hd.Bd.Add(b1)
        Dim held As List(Of CLS_D06_Jyu.gtypJyuBd) = hd.Bd
        Dim cp = hd.Clone()
        held.Add(Line(2, "H2", 5))
        Assert.That(hd.Bd, [Is].SameAs(held), "the header keeps its line list")
        Assert.That(cp.Bd.Select(Function(b) b.JMEI_SEQ), [Is].EqualTo({1}), "the copy has its own lines")
    End Sub

    <Test>
    Public Sub Order_Update_SavesALinesChangedRemark()
        Dim cls As New CLS_D06_Jyu(m_cn)
        Dim hd As New CLS_D06_Jyu.gtypJyuHd
        hd.Initialize()
        hd.KAISYA_CD = C_KAI
        hd.DEN_YMD = "20240401"
        hd.Bd.Add(Line(1, "H1", 1))
        Dim msg As String = "", wrn As String = ""
        Assert.That(cls.InsertOneDenpyo(hd, C_MNT, True, msg, wrn), [Is].EqualTo(0), msg)
        Dim rd As New CLS_D06_Jyu.gtypJyuHd
        Assert.That(cls.GetOneDenpyo(hd.JDATA_NO, rd, msg, False), [Is].EqualTo(0), msg)
        Dim u1 = rd.Bd(0)
        ' Only the remark changes, so the reread checks that an Upd line saves it.
        u1.BIKOU = "午前中着"
        u1.KousinSiji = CLS_D06_Jyu.enmKouSiji.Upd
        rd.Bd(0) = u1
        Assert.That(cls.UpdateOneDenpyo(rd, C_MNT, True, msg), [Is].EqualTo(0), msg)
        Dim rd2 As New CLS_D06_Jyu.gtypJyuHd
        Assert.That(cls.GetOneDenpyo(hd.JDATA_NO, rd2, msg, False), [Is].EqualTo(0), msg)
        Assert.That(rd2.Bd(0).BIKOU, [Is].EqualTo("午前中着"))
    End Sub

End Class
