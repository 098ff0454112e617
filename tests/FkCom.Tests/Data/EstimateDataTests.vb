Imports NUnit.Framework

''' <summary>Estimate slips (CLS_D01_Mit) against the database of db/setup.sh, in a company of their own ("9001").</summary>
<TestFixture>
Public Class EstimateDataTests

    ''' <summary>
    ''' All test rows use a company code of their own, so Clean can delete by company without
    ''' touching other data.
    ''' </summary>
    Private Const C_KAI As String = "9001"
    ''' <summary>
    ''' This maintenance stamp is passed to each update and read back as MNT_YMD.
    ''' </summary>
    Private Const C_MNT As String = "2024/04/10 10:00:00"
    Private Shared ReadOnly C_TABLES As String() = {"D01_MIT_HD", "D02_MIT_BD", "M29_TANTO", "C06_DENKU"}
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = Com01Tests.OpenDb()
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        ' The approver set later is this input person, so the approver name read back is the
        ' second person in M29_TANTO.
        gstrInpMan = "0002"
        ' Clean runs before the inserts as well, so rows left by an aborted run cannot collide
        ' with them.
        Clean()
        m_cn.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM) VALUES (@P1, '0001', '営業一郎', '営業一'), (@P1, '0002', '承認二郎', '承認二')", 0, C_KAI)
        m_cn.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM) VALUES (@P1, 'C10', '見積')", 0, C_KAI)
        ' Headers 11 and 12 share the same space-padded estimate number. A search for "21" finds
        ' both, and the number comes back trimmed. Both start with CNTER 0.
        m_cn.RunSql("INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD, TOKSK_NM1, KENMEI, TAN_CD, APPROVAL_FL, CNTER) VALUES " &
                    "(@P1, 11, '       21', '20240401', '得意先一', '件名一', '0001', 1, 0), (@P1, 12, '       21', '20240402', '得意先二', '件名二', '0001', 1, 0)", 0, C_KAI)
        ' Slip 11 has two lines whose LINE_NO order is the reverse of their MMEI_SEQ order.
        ' Reading in line order therefore gives H2 before H1.
        m_cn.RunSql("INSERT INTO D02_MIT_BD (KAISYA_CD, MDATA_NO, MMEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, SUR, TANKA, KIN, CNTER) VALUES " &
                    "(@P1, 11, 1, 2, 'C10', 'H1', 3, 100, 300, 0), (@P1, 11, 2, 1, 'C10', 'H2', 5, 10, 50, 0)", 0, C_KAI)
    End Sub

    <TearDown>
    Public Sub TearDown()
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            ' The table names come from the constant array, and the company code is bound as a
            ' parameter.
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = @P1", 0, C_KAI)
        Next
    End Sub

    <Test>
    Public Sub Estimate_FoundByNumber_ReadWithLines_ApprovedWithLinesChanged()
        Dim cls As New CLS_D01_Mit(m_cn)
        Dim lst As New List(Of CLS_D01_Mit.gtypMitHd)
        Dim msg As String = ""
        ' Looked up by number, newest first, headers only (the copy dialog of part 020).
        cls.m_Joken.Initialize()
        cls.m_Joken.MitNo_Fr = "21"
        cls.m_Joken.MitNo_To = "21"
        ' Header 12 has the later date, so the expected order is 12 then 11.
        cls.m_Joken.OrderBy = "MH.DEN_YMD DESC, MH.MDATA_NO DESC"
        Assert.That(cls.GetDenpyoLst(lst, msg, True), [Is].EqualTo(0), msg)
        Assert.That(lst.Select(Function(h) h.MDATA_NO), [Is].EqualTo({12, 11}))
        ' TAN_RM is the short name joined from M29_TANTO through TAN_CD.
        Assert.That(lst(1).TAN_RM, [Is].EqualTo("営業一"))
        Assert.That(lst(1).MIT_NO, [Is].EqualTo("21"))
        Assert.That(lst(1).Bd, [Is].Empty)

        ' Approved in the caller's transaction (part 032): header stamped, one line changed, one deleted, one added.
        Dim hd As New CLS_D01_Mit.gtypMitHd
        ' The update below runs after this BeginTrans and is made permanent only by the Commit
        ' that follows it.
        Assert.That(m_cn.BeginTrans(), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(cls.GetOneDenpyo(11, hd, msg, False), [Is].EqualTo(0), msg)
        Assert.That(hd.Bd.Select(Function(b) b.HIN_CD), [Is].EqualTo({"H2", "H1"}), "lines in line order")
        Assert.That(hd.Bd(0).DENKU_RM, [Is].EqualTo("見積"))
        hd.APPROVAL_FL = genmApprovalFl.EndApprove
        hd.APPROVER_CD = gstrInpMan
        hd.APPROVAL_YMD = "2024/04/10"
        ' Bd(0) is H2 (sequence 2), since lines are in line order. Its quantity goes from 5 to 6
        ' and its amount from 50 to 60.
        Dim b0 = hd.Bd(0) : b0.SUR = 6 : b0.KIN = 60 : b0.KousinSiji = CLS_D01_Mit.enmKouSiji.Upd : hd.Bd(0) = b0
        ' Bd(1) is H1 (sequence 1), marked for deletion.
        Dim b1 = hd.Bd(1) : b1.KousinSiji = CLS_D01_Mit.enmKouSiji.Del : hd.Bd(1) = b1
        Dim b2 As New CLS_D01_Mit.gtypMitBd
        b2.Initialize()
        ' The added line takes sequence 3, which is not yet used on this slip.
        b2.MMEI_SEQ = 3 : b2.LINE_NO = 2 : b2.DENKU_CD = "C10" : b2.HIN_CD = "H3" : b2.SUR = 1 : b2.KousinSiji = CLS_D01_Mit.enmKouSiji.Add
        hd.Bd.Add(b2)
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, False, msg), [Is].EqualTo(CInt(Com01Def.Com01Err.Nml)), msg)
        m_cn.Commit()

        Dim rd As New CLS_D01_Mit.gtypMitHd
        Assert.That(cls.GetOneDenpyo(11, rd, msg, False), [Is].EqualTo(0), msg)
        ' Approval is stored as 4, and CNTER goes from 0 to 1 after the one update.
        Assert.That({CInt(rd.APPROVAL_FL), rd.CNTER}, [Is].EqualTo({4, 1}))
        Assert.That(rd.APPROVER_NM, [Is].EqualTo("承認二郎"))
        Assert.That(rd.MIT_NO, [Is].EqualTo("21"), "the number kept")
        Assert.That(rd.MNT_YMD, [Is].EqualTo(C_MNT))
        ' Sequence 1 is gone, sequence 2 holds its new quantity of 6, and sequence 3 is added.
        ' They are read in LINE_NO order, 1 then 2.
        Assert.That(rd.Bd.Select(Function(b) b.MMEI_SEQ & ":" & b.HIN_CD & ":" & b.SUR.ToString("0")), [Is].EqualTo({"2:H2:6", "3:H3:1"}))
    End Sub

    <Test>
    Public Sub Estimate_Update_ChangedDeletedOrHeldElsewhere_IsAClash_ASecondLineOfTheSameKeyADuplicate()
        Dim cls As New CLS_D01_Mit(m_cn)
        Dim hd As New CLS_D01_Mit.gtypMitHd
        Dim msg As String = ""
        ' 15 is returned for a slip number that has no header.
        Assert.That(cls.GetOneDenpyo(13, hd, msg, False), [Is].EqualTo(15), "no such estimate")
        Assert.That(cls.GetOneDenpyo(11, hd, msg, False), [Is].EqualTo(0), msg)

        ' A line added under a number that is there already.
        Dim dup As CLS_D01_Mit.gtypMitHd = hd.Clone
        ' Marking an existing line as Add reuses a key already on the slip, which must be refused
        ' as a duplicate. The later cases pass hd, not dup.
        Dim b = dup.Bd(0) : b.KousinSiji = CLS_D01_Mit.enmKouSiji.Add : dup.Bd(0) = b
        Assert.That(cls.UpdateOneDenpyo(dup, C_MNT, True, msg), [Is].EqualTo(CInt(Com01Def.Com01Err.Jyu)), msg)

        ' Held by another terminal.
        Dim other = Com01Tests.OpenDb()
        Try
            other.BeginTrans()
            Dim ds As New DataSet
            ' The UPDLOCK hint makes the second connection's transaction hold an update lock on
            ' header 11 until its RollBack. The update from m_cn must meanwhile report a clash.
            other.ExecuteAdapter("SELECT CNTER FROM D01_MIT_HD WITH (UPDLOCK) WHERE KAISYA_CD = @P1 AND MDATA_NO = 11", ds, "", C_KAI)
            Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(CInt(Com01Def.Com01Err.Haita)), msg)
            other.RollBack()
        Finally
            other.Close()
        End Try

        ' The stored counter moves past the one read into hd, so the update must see the header as
        ' changed.
        m_cn.RunSql("UPDATE D01_MIT_HD SET CNTER = CNTER + 1 WHERE KAISYA_CD = @P1 AND MDATA_NO = 11", 0, C_KAI)
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(CInt(Com01Def.Com01Err.Haita)), "changed elsewhere")
        ' Only the header is deleted; its lines stay, so the count below still covers them.
        m_cn.RunSql("DELETE FROM D01_MIT_HD WHERE KAISYA_CD = @P1 AND MDATA_NO = 11", 0, C_KAI)
        Assert.That(cls.UpdateOneDenpyo(hd, C_MNT, True, msg), [Is].EqualTo(CInt(Com01Def.Com01Err.Haita)), "deleted elsewhere")
        Dim ds2 As New DataSet
        ' A refused update that wrote any line would have moved that line's CNTER off 0, so the
        ' count must stay at 0.
        m_cn.ExecuteAdapter("SELECT COUNT(*) FROM D02_MIT_BD WHERE KAISYA_CD = @P1 AND CNTER <> 0", ds2, "", C_KAI)
        Assert.That(CInt(ds2.Tables(0).Rows(0)(0)), [Is].EqualTo(0), "nothing written by the refused updates")
    End Sub

End Class
