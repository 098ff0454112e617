Imports NUnit.Framework

''' <summary>The slip data classes against the database of db/setup.sh, in a company of their own ("TS").</summary>
<TestFixture>
Public Class SlipDataTests

    ''' <summary>
    ''' The inserts below spell 'TS' literally, so they must stay equal to this constant.
    ''' </summary>
    Private Const C_KAI As String = "TS"
    Private Shared ReadOnly C_TABLES As String() = {"D61_PRD_HD", "D62_PRD_BD", "D21_HTU_HD", "D22_HTU_BD", "M52_HIN", "M50_SOUKO", "C06_DENKU"}
    Private m_cn As Com01

    <SetUp>
    Public Sub SetUp()
        m_cn = Com01Tests.OpenDb()
        gcnnMain = m_cn
        gstrKaiCd = C_KAI
        Clean()
    End Sub

    <TearDown>
    Public Sub TearDown()
        Clean()
        m_cn.Close()
    End Sub

    Private Sub Clean()
        For Each t As String In C_TABLES
            ' Tables are emptied for C_KAI before and after each test.
            m_cn.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '" & C_KAI & "'")
        Next
    End Sub

    <Test>
    Public Sub Production_ReadByDenNo_WithLinesAndRelayedOrders()
        m_cn.RunSql("INSERT INTO D61_PRD_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KANSEIHIN_CD, SOUKO_CD, SUR) VALUES ('TS', 7, 107, '20240401', 'P1', 'S1', 10)")
        ' Lines are inserted out of order (seq 2 first), so the read-back order shows GetOneDenpyo
        ' sorting by LINE_NO.
        m_cn.RunSql("INSERT INTO D62_PRD_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SOUKO_CD, SUR) VALUES " &
                    "('TS', 7, 2, 2, 'A91', 'M2', '資材2', 'S1', 3), ('TS', 7, 1, 1, 'A90', 'M1', '資材1', 'S1', 5)")
        m_cn.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES ('TS', 'S1', '本社倉庫')")
        m_cn.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, TANI_JUR) VALUES ('TS', 'M1', '資材1', 2.5)")
        ' HTU_NO is stored padded and reads back trimmed as "303".
        m_cn.RunSql("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, SIRSK_NM1) VALUES ('TS', 3, '      303', '仕入先')")
        m_cn.RunSql("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HMEI_SEQ, PDATA_NO, PMEI_SEQ) VALUES ('TS', 3, 1, 7, 1)")

        Dim cls As New CLS_D61_Prd(m_cn)
        Dim lst As New List(Of CLS_D61_Prd.gtypPrdHd)
        Dim msg As String = ""
        cls.m_Joken.Initialize()
        cls.m_Joken.DenNo_Fr = "107"
        cls.m_Joken.DenNo_To = "107"
        Assert.That(cls.GetDenpyoLst(lst, msg, True), [Is].EqualTo(0), msg)
        Assert.That(lst.Single.DATA_NO, [Is].EqualTo(7))
        ' The list call returns headers only, with empty Bd.
        Assert.That(lst.Single.Bd.Count, [Is].EqualTo(0), "header only")

        Dim hd As New CLS_D61_Prd.gtypPrdHd
        Assert.That(cls.GetOneDenpyo(7, hd, msg, False), [Is].EqualTo(0), msg)
        Assert.That(hd.SOUKO_RM, [Is].EqualTo("本社倉庫"))
        Assert.That(hd.HTU_NO, [Is].EqualTo("303"))
        Assert.That(hd.SIRSK_NM1, [Is].EqualTo("仕入先"))
        Assert.That(hd.Bd.Select(Function(b) b.LINE_NO), [Is].EqualTo({1, 2}), "lines in line order")
        Assert.That(hd.Bd(0).Hin_TANI_JUR, [Is].EqualTo(2.5D))
        Assert.That(hd.Bd(0).RelayHtuMeiCnt, [Is].EqualTo(1))
        Assert.That(hd.Bd(1).RelayHtuMeiCnt, [Is].EqualTo(0))

        ' DATA_NO 8 has no row, so the result is 15. The fourth argument is left out here.
        Assert.That(cls.GetOneDenpyo(8, hd, msg), [Is].EqualTo(15), "missing slip")
    End Sub

End Class
