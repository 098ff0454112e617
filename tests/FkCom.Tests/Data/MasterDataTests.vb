Imports NUnit.Framework

''' <summary>The master data classes against the database of db/setup.sh, in a company of their own ("TD").</summary>
<TestFixture>
Public Class MasterDataTests

    ''' <summary>
    ''' Every row the fixture makes carries this company code, and Clean deletes only rows with it,
    ''' so the tests leave other companies' rows alone.
    ''' </summary>
    Private Const C_KAI As String = "TD"
    Private Shared ReadOnly C_TABLES As String() = {"M32_TOKSK", "M42_SIRSK", "M52_HIN", "M28_BUKA", "M29_TANTO", "M23_KAISYU", "M27_TIKU",
                                                   "M31_TOKSK_BNR", "M51_HIN_BNR", "D11_URI_HD", "D12_URI_BD", "D31_SIR_HD"}
    Private m_cn As Com01
    Private m_cn2 As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = Com01Tests.OpenDb()
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        ' Clean runs before each test too, so rows left behind by a run that stopped early cannot
        ' skew what the test reads.
        Clean()
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' A second connection, if a test opened one, is rolled back and closed before Clean, so
        ' locks it still holds cannot block the deletes.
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

    <Test>
    Public Sub Department_InUseByStaff()
        Dim cls As New CLS_M28_Buka(m_cn)
        Dim msg As String = ""
        Dim r As New CLS_M28_Buka.gtypBuka
        r.Initialize()
        r.CD = "K1" : r.NM = "営業部" : r.YAYOI_BMN = "Y1"
        Assert.That(cls.FncInsert(r, True, msg), [Is].EqualTo(0), msg)
        Dim used As String = ""
        ' Y1 is already held by department K1, so checking it for another code K2 gives -100.
        Assert.That(cls.FncCheckYayoiBmn("K2", "Y1", used, msg), [Is].EqualTo(-100))
        ' A staff row pointing at K1 makes the delete refuse with -105; once that row is gone the
        ' same delete succeeds.
        m_cn.RunSql("INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, BUKA_CD) VALUES ('TD', '0001', 'K1')")
        Assert.That(cls.FncDelete("K1", True, msg), [Is].EqualTo(-105))
        m_cn.RunSql("DELETE FROM M29_TANTO WHERE KAISYA_CD = 'TD'")
        Assert.That(cls.FncDelete("K1", True, msg), [Is].EqualTo(0), msg)
    End Sub

    <Test>
    Public Sub CollectionMethod_LineByAmount()
        m_cn.RunSql("INSERT INTO M23_KAISYU (KAISYA_CD, KAISYU_CD, LINE_NO, KAISYU_NM, TAISYO_KIN_FR, TAISYO_KIN_TO, KAISYU_MON_1, KAISYU_DAY_1) VALUES " &
                    "('TD', 'K1', 1, '小口', 0, 99999, 1, 31), ('TD', 'K1', 2, '大口', 100000, 999999999, 2, 10)")
        Dim cls As New CLS_M23_Kaisyu(m_cn)
        Dim msg As String = ""
        Dim rec As New CLS_M23_Kaisyu.gtypKaisyu
        Assert.That(cls.GetOneKaisyu("K1", 150000D, rec, msg), [Is].EqualTo(0), msg)
        Assert.That(rec.LINE_NO, [Is].EqualTo(2))
        Assert.That(rec.KAISYU_MON_1, [Is].EqualTo(2))
        ' No K9 lines exist, and 15 is the not-found result.
        Assert.That(cls.GetOneKaisyu("K9", 1D, rec, msg), [Is].EqualTo(15))
        Dim lst As New List(Of CLS_M23_Kaisyu.gtypKaisyu)
        ' With amount 0 both K1 lines come back, not only the line whose range holds 0.
        Assert.That(cls.GetKaisyu(lst, msg, "K1", 0D), [Is].EqualTo(0), msg)
        Assert.That(lst.Count, [Is].EqualTo(2))
    End Sub

End Class
