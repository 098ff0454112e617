Imports NUnit.Framework

''' <summary>Com01 against the database of db/setup.sh, opened from the .udl that ships beside the programs.</summary>
<TestFixture>
Public Class Com01Tests

    Private m_cn As Com01

    Friend Shared Function OpenDb() As Com01
        Dim cn As New Com01
        Dim strUdl As String = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")
        Assert.That(cn.OpenUdl(strUdl), [Is].EqualTo(Com01Def.Com01Err.Ok), "open " & strUdl)
        Return cn
    End Function

    <SetUp>
    Public Sub SetUp()
        m_cn = OpenDb()
        m_cn.RunSql("CREATE TEMP TABLE T_COM01 (CD CHAR(4) PRIMARY KEY, NM VARCHAR(20), SUR INT)")
    End Sub

    <TearDown>
    Public Sub TearDown()
        m_cn.Close()
    End Sub

    <Test>
    Public Sub ReadUdl_GivesTheConnectionLine()
        Dim strCn As String = ""
        Assert.That(m_cn.ReadUdl(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl"), strCn), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(strCn, Does.StartWith("Provider=").And.Contains("Initial Catalog="))
        Assert.That(m_cn.DatabaseNm, [Is].Not.Empty)
    End Sub

    <Test>
    Public Sub RunSql_CountsTheRowsItChanged_AndExecuteAdapterFillsTheTable()
        Dim nCnt As Integer
        Assert.That(m_cn.RunSql("INSERT INTO T_COM01 VALUES ('A001', 'x', 1), ('A002', 'y', 2)", nCnt), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(nCnt, [Is].EqualTo(2))
        Assert.That(m_cn.RunSql("UPDATE T_COM01 SET SUR = SUR + 1 WHERE CD = 'A001'", nCnt), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(nCnt, [Is].EqualTo(1))
        Assert.That(m_cn.RunSql("DELETE FROM T_COM01 WHERE CD = 'ZZZZ'", nCnt), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(nCnt, [Is].EqualTo(0))

        Dim ds As New DataSet
        Assert.That(m_cn.ExecuteAdapter("SELECT * FROM T_COM01 ORDER BY CD", ds, ""), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(ds.Tables(0).Rows.Count, [Is].EqualTo(2))
        Assert.That(ds.Tables(0).Columns(0).ColumnName, [Is].EqualTo("CD"))
        Assert.That(CInt(ds.Tables(0).Rows(0)("SUR")), [Is].EqualTo(2))
    End Sub

End Class
