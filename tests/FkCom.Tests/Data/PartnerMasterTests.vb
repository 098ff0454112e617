Imports NUnit.Framework

''' <summary>The customer, supplier and product master classes against the database of db/setup.sh, in a company of their own ("TD").</summary>
<TestFixture>
Public Class PartnerMasterTests

    Private Const C_KAI As String = "TD"
    ''' <summary>
    ''' Clean clears each of these tables for company TD before and after every test.
    ''' </summary>
    Private Shared ReadOnly C_TABLES As String() = {"M32_TOKSK", "M42_SIRSK", "M52_HIN", "M28_BUKA", "M29_TANTO", "M23_KAISYU", "M27_TIKU",
                                                   "M31_TOKSK_BNR", "M51_HIN_BNR", "D11_URI_HD", "D12_URI_BD", "D31_SIR_HD"}
    Private m_cn As Com01
    ''' <summary>
    ''' Second connection for the lock test; kept in a field so TearDown can roll it back and close
    ''' it even when an assertion stops the test early.
    ''' </summary>
    Private m_cn2 As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = Com01Tests.OpenDb()
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        Clean()
    End Sub

    <TearDown>
    Public Sub TearDown()
        If m_cn2 IsNot Nothing Then
            m_cn2.RollBack()
            m_cn2.Close()
            m_cn2 = Nothing
        End If
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '" & C_KAI & "'")
        Next
    End Sub

    ''' <summary>
    ''' Builds a customer billed to itself (SEQSK_CD equal to its code) in district T1 with closing
    ''' day 31; tests change fields before inserting.
    ''' </summary>
    Private Function NewToksk(ByVal cd As String) As CLS_M32_Toksk.gtypToksk
        Dim r As New CLS_M32_Toksk.gtypToksk
        r.Initialize()
        r.CD = cd
        r.NM1 = "得意先" & cd
        r.RM = "略" & cd
        r.SEQSK_CD = cd
        r.TIKU_CD = "T1"
        r.SIME_YMD1 = 31
        r.INPMAN = "0001"
        Return r
    End Function

    <Test>
    Public Sub Customer_AddedReadChangedDeleted()
        ' District T1 is added first so reading the customer can fill TIKU_NM from it.
        m_cn.RunSql("INSERT INTO M27_TIKU (KAISYA_CD, TIKU_CD, TIKU_NM) VALUES ('TD', 'T1', '関東')")
        Dim cls As New CLS_M32_Toksk(m_cn)
        Dim msg As String = ""
        Dim rec As CLS_M32_Toksk.gtypToksk = NewToksk("C001")
        Assert.That(cls.FncInsert(rec, True, msg), [Is].EqualTo(0), msg)

        Assert.That(cls.GetOneToksk("C001", msg, MstDef.defFindSiyoKbn.All), [Is].EqualTo(0), msg)
        Assert.That(cls.myData.NM1, [Is].EqualTo("得意先C001"))
        Assert.That(cls.myData.TIKU_NM, [Is].EqualTo("関東"), "name read from the district master")
        Assert.That(cls.myData.SIME_YMD1, [Is].EqualTo(31))
        ' A new row starts at counter 0; the successful FncUpdate below raises it to 1, as the
        ' reread shows.
        Assert.That(cls.myData.CNTER, [Is].EqualTo(0))
        Assert.That(cls.OyaData.CD, [Is].EqualTo("C001"), "a customer billed to itself is its own parent")

        ' The update starts from the record just read, so it carries the stored counter 0 and
        ' passes the counter check.
        rec = cls.myData
        rec.NM1 = "変更後"
        Assert.That(cls.FncUpdate(rec, True, msg), [Is].EqualTo(0), msg)
        cls.GetOneToksk("C001", msg)
        Assert.That(cls.myData.NM1, [Is].EqualTo("変更後"))
        Assert.That(cls.myData.CNTER, [Is].EqualTo(1))

        Assert.That(cls.FncDelete("C001", True, msg), [Is].EqualTo(0), msg)
        ' Once deleted, the read gives 15, the not-found result.
        Assert.That(cls.GetOneToksk("C001", msg), [Is].EqualTo(15))
    End Sub

    <Test>
    Public Sub Customer_ListFilteredByJoken_AndParentRead()
        Dim cls As New CLS_M32_Toksk(m_cn)
        Dim msg As String = ""
        cls.FncInsert(NewToksk("P001"), True, msg)
        Dim child As CLS_M32_Toksk.gtypToksk = NewToksk("C002")
        ' C002 is billed to P001, which makes P001 its parent.
        child.SEQSK_CD = "P001"
        child.ADR1 = "東京都港区"
        Assert.That(cls.FncInsert(child, True, msg), [Is].EqualTo(0), msg)

        Dim lst As New List(Of CLS_M32_Toksk.gtypToksk)
        ' An initialized condition narrows nothing, so both customers are listed; each condition
        ' set later narrows the list until the next Initialize.
        cls.m_Joken.Initialize()
        Assert.That(cls.GetToksk(lst, msg), [Is].EqualTo(0), msg)
        Assert.That(lst.Count, [Is].EqualTo(2))
        ' Matches part of C002's address; the listed row also carries the parent's short name
        ' 略P001 as SEQSK_RM.
        cls.m_Joken.Adr_Like = "港区"
        Assert.That(cls.GetToksk(lst, msg), [Is].EqualTo(0), msg)
        Assert.That(lst.Single.CD, [Is].EqualTo("C002"))
        Assert.That(lst.Single.SEQSK_RM, [Is].EqualTo("略P001"))
        cls.m_Joken.Initialize()
        cls.m_Joken.SeqskCd = "ZZZ"
        ' No customer is billed to ZZZ, so the list read gives 15.
        Assert.That(cls.GetToksk(lst, msg), [Is].EqualTo(15))

        cls.GetOneToksk("C002", msg)
        Assert.That(cls.OyaData.CD, [Is].EqualTo("P001"))
        Dim used As String = ""
        ' P001 is still the parent of C002, so the check gives -100 and names C002 in used; C002
        ' has no children and gives 0.
        Assert.That(cls.FncCheckOyaSiyo("P001", used, msg), [Is].EqualTo(-100))
        Assert.That(used, Does.Contain("C002"))
        Assert.That(cls.FncCheckOyaSiyo("C002", used, msg), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub Customer_DuplicateCaseStaleCounterAndInUse()
        Dim cls As New CLS_M32_Toksk(m_cn)
        Dim msg As String = ""
        Dim rec As CLS_M32_Toksk.gtypToksk = NewToksk("a001")
        rec.YAYOI_HJO = "H1"
        cls.FncInsert(rec, True, msg)

        ' Inserting the same code again gives -100, and CheckCd_Lower also refuses A001, which
        ' differs from a001 only in letter case, while a001 checked against itself gives 0.
        Assert.That(cls.FncInsert(rec, True, msg), [Is].EqualTo(-100), "same code twice")
        Assert.That(cls.CheckCd_Lower("A001", msg), [Is].EqualTo(-100), "differs only in case")
        Assert.That(cls.CheckCd_Lower("a001", msg), [Is].EqualTo(0))
        Dim other As String = ""
        ' H1 is already held by a001, so it clashes for B001 and the clashing code comes back at
        ' the start of other.
        Assert.That(cls.FncCheckYayoiHjo("B001", "H1", other, msg), [Is].EqualTo(-100))
        Assert.That(other, Does.StartWith("a001"))
        Assert.That(cls.FncCheckYayoiHjo("a001", "H1", other, msg), [Is].EqualTo(0), "its own code is no clash")

        ' Counter 5 does not match the stored 0, giving -100; a code with no row gives -150 even
        ' with a matching counter.
        rec.CNTER = 5
        Assert.That(cls.FncUpdate(rec, True, msg), [Is].EqualTo(-100), "changed by someone else")
        rec.CD = "x999"
        rec.CNTER = 0
        Assert.That(cls.FncUpdate(rec, True, msg), [Is].EqualTo(-150), "deleted by someone else")

        ' A sales header naming a001 as customer blocks the delete with -105, the message names
        ' the sales data, and the customer stays readable.
        m_cn.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, TOKSK_CD, SEQSK_CD) VALUES ('TD', 1, 'a001', 'a001')")
        Assert.That(cls.FncDelete("a001", True, msg), [Is].EqualTo(-105))
        Assert.That(msg, Does.Contain("売上データ"))
        Assert.That(cls.GetOneToksk("a001", msg), [Is].EqualTo(0), "still there")
    End Sub

    <Test>
    Public Sub Customer_LockedByAnotherTerminal()
        Dim cls As New CLS_M32_Toksk(m_cn)
        Dim msg As String = ""
        cls.FncInsert(NewToksk("L001"), True, msg)
        m_cn2 = Com01Tests.OpenDb()
        ' The second connection opens a transaction in which FncLockMyRec locks L001.
        m_cn2.BeginTrans()
        Dim cls2 As New CLS_M32_Toksk(m_cn2)
        Assert.That(cls2.FncLockMyRec("L001", msg, 0), [Is].EqualTo(0), msg)

        Dim rec As CLS_M32_Toksk.gtypToksk = NewToksk("L001")
        rec.CNTER = 0
        ' While that lock is held the first connection's update gives -255 with a busy message;
        ' after the rollback frees the lock the same update succeeds.
        Assert.That(cls.FncUpdate(rec, True, msg), [Is].EqualTo(-255))
        Assert.That(msg, Does.Contain("処理中"))
        m_cn2.RollBack()
        Assert.That(cls.FncUpdate(rec, True, msg), [Is].EqualTo(0), msg)
    End Sub

    <Test>
    Public Sub Supplier_PayToAndInUse()
        Dim cls As New CLS_M42_Sirsk(m_cn)
        Dim msg As String = ""
        Dim r As New CLS_M42_Sirsk.gtypSirsk
        r.Initialize()
        ' The supplier pays itself (SIHSK_CD equals its code); the bank code 0001 is read back as
        ' stored.
        r.CD = "S001" : r.NM1 = "仕入先" : r.RM = "仕" : r.SIHSK_CD = "S001" : r.FB_BANK_CD = "0001"
        Assert.That(cls.FncInsert(r, True, msg), [Is].EqualTo(0), msg)
        Assert.That(cls.GetOneSirsk("S001", msg, MstDef.defFindSiyoKbn.All), [Is].EqualTo(0), msg)
        Assert.That(cls.myData.FB_BANK_CD, [Is].EqualTo("0001"))
        ' A purchase header naming S001 blocks its delete with -105.
        m_cn.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, SIRSK_CD) VALUES ('TD', 1, 'S001')")
        Assert.That(cls.FncDelete("S001", True, msg), [Is].EqualTo(-105))
    End Sub

    <Test>
    Public Sub Product_DenCountAndFilters()
        m_cn.RunSql("INSERT INTO M51_HIN_BNR (KAISYA_CD, HIN_BNR_KBN, HIN_BNR_CD, HIN_BNR_NM) VALUES ('TD', '1', 'B1', '分類1')")
        Dim cls As New CLS_M52_Hin(m_cn)
        Dim msg As String = ""
        Dim r As New CLS_M52_Hin.gtypHin
        r.Initialize()
        r.CD = "H001" : r.NM1 = "商品" : r.HIN_BNR_CD1 = "B1" : r.URI_TNK1_NUKI = 123.5D
        Assert.That(cls.FncInsert(r, True, msg), [Is].EqualTo(0), msg)
        ' One sales line names H001, so the product read reports denCount 1.
        m_cn.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, HIN_CD) VALUES ('TD', 1, 1, 'H001')")
        Dim one As New CLS_M52_Hin.gtypHin
        Assert.That(cls.GetOneHin("H001", one, msg, MstDef.defFindSiyoKbn.All), [Is].EqualTo(0), msg)
        Assert.That(one.URI_TNK1_NUKI, [Is].EqualTo(123.5D))
        ' The classification name comes from the M51_HIN_BNR row B1 added above.
        Assert.That(one.HIN_BNR_NM1, [Is].EqualTo("分類1"))
        Assert.That(one.denCount, [Is].EqualTo(1))

        Dim lst As New List(Of CLS_M52_Hin.gtypHin)
        cls.m_Joken.Initialize()
        cls.m_Joken.HinBnrCd1 = "B1"
        Assert.That(cls.GetHin(lst, msg), [Is].EqualTo(0), msg)
        Assert.That(lst.Count, [Is].EqualTo(1))
        ' No product has classification B2, so the list read gives 15.
        cls.m_Joken.HinBnrCd1 = "B2"
        Assert.That(cls.GetHin(lst, msg), [Is].EqualTo(15))
    End Sub

    <Test>
    Public Sub Classifications_ByKind()
        m_cn.RunSql("INSERT INTO M31_TOKSK_BNR (KAISYA_CD, TOKSK_BNR_KBN, TOKSK_BNR_CD, TOKSK_BNR_NM) VALUES ('TD', '1', 'A', '甲'), ('TD', '2', 'B', '乙')")
        Dim cls As New CLS_M31_TokskBnr(m_cn)
        Dim lst As New List(Of MstDef.gtypBnr)
        Dim msg As String = ""
        ' Only kind 2's row is returned; kind 3 has no rows and gives 15.
        Assert.That(cls.GetTokskBnr("2", lst, msg), [Is].EqualTo(0), msg)
        Assert.That(lst.Single.NM, [Is].EqualTo("乙"))
        Assert.That(cls.GetTokskBnr("3", lst, msg), [Is].EqualTo(15))
    End Sub

End Class
