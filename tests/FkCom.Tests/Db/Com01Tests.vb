Imports NUnit.Framework

''' <summary>Com01 against the database of db/setup.sh, opened from the .udl that ships beside the programs.</summary>
<TestFixture>
Public Class Com01Tests

    Private m_cn As Com01

    Friend Shared ReadOnly Property UdlPath As String
        Get
            ' The .udl file is looked for in the test output directory.
            Return IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl")
        End Get
    End Property

    ''' <summary>
    ''' The open is asserted here, so every fixture that calls OpenDb fails at once with the path in
    ''' its message.
    ''' </summary>
    Friend Shared Function OpenDb() As Com01
        Dim cn As New Com01
        Assert.That(cn.OpenUdl(UdlPath), [Is].EqualTo(Com01Def.Com01Err.Ok), "open " & UdlPath)
        Return cn
    End Function

    <OneTimeSetUp>
    Public Sub CreateTable()
        Dim cn = OpenDb()
        cn.RunSql("DROP TABLE IF EXISTS TST_COM01")
        Assert.That(cn.RunSql("CREATE TABLE TST_COM01 (CD CHAR(4) PRIMARY KEY, NM VARCHAR(20), CNTER INT NOT NULL DEFAULT 0)"), [Is].EqualTo(Com01Def.Com01Err.Ok))
        cn.Close()
    End Sub

    <OneTimeTearDown>
    Public Sub DropTable()
        Dim cn = OpenDb()
        cn.RunSql("DROP TABLE TST_COM01")
        cn.Close()
    End Sub

    <SetUp>
    Public Sub SetUp()
        m_cn = OpenDb()
        ' Each test starts with exactly A001 and A002, both at CNTER 0.
        m_cn.RunSql("DELETE FROM TST_COM01")
        m_cn.RunSql("INSERT INTO TST_COM01 (CD, NM) VALUES ('A001', 'x'), ('A002', 'y')")
    End Sub

    <TearDown>
    Public Sub TearDown()
        m_cn.Close()
    End Sub

    Private Function Count(ByVal PI_Where As String) As Integer
        Dim ds As New DataSet
        ' PI_Where is joined straight into the SQL text, and callers pass fixed conditions.
        m_cn.ExecuteAdapter("SELECT COUNT(*) AS KENSU FROM TST_COM01 WHERE " & PI_Where, ds, "")
        Return CInt(ds.Tables(0).Rows(0)("KENSU"))
    End Function

    <Test>
    Public Sub ReadUdl_GivesTheConnectionLine_AndOpenTellsTheDatabase()
        Dim strCn As String = ""
        Assert.That(New Com01().ReadUdl(UdlPath, strCn), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(strCn, Does.StartWith("Provider=").And.Contains("Initial Catalog="))
        Assert.That(m_cn.DatabaseNm, [Is].Not.Empty)
        Assert.That(m_cn.m_DBServerFl, [Is].EqualTo(Com01Def.genmDBServerFl.Lan))
        ' A missing file gives Err instead of Ok.
        Assert.That(New Com01().ReadUdl(UdlPath & ".none", strCn), [Is].EqualTo(Com01Def.Com01Err.Err))
    End Sub

    <Test>
    Public Sub RunSql_CountsTheRowsItChanged()
        Dim nCnt As Integer = -1
        Assert.That(m_cn.RunSql("UPDATE TST_COM01 SET CNTER = CNTER + 1", nCnt), [Is].EqualTo(Com01Def.Com01Err.Ok))
        ' Both seeded rows were changed.
        Assert.That(nCnt, [Is].EqualTo(2))
        ' Parameters follow the count argument as @P1 and onward. Matching nothing is still Ok,
        ' with a count of 0.
        Assert.That(m_cn.RunSql("DELETE FROM TST_COM01 WHERE CD = @P1", nCnt, "ZZZZ"), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(nCnt, [Is].EqualTo(0))
        Assert.That(m_cn.RunSql("UPDATE TST_COM01 SET NOCOLUMN = 1", nCnt), [Is].EqualTo(Com01Def.Com01Err.Err))
    End Sub

    <Test>
    Public Sub ExecuteAdapter_FillsTheNamedTable_InvWhenNoRow()
        Dim ds As New DataSet
        Assert.That(m_cn.ExecuteAdapter("SELECT TOP 1 CD, NM FROM TST_COM01 WHERE CD > @P1 ORDER BY CD", ds, "", "A000"), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(ds.Tables(0).Rows(0)("CD"), [Is].EqualTo("A001"))
        ' No row gives Inv, yet the named table is still made and left empty.
        Assert.That(m_cn.ExecuteAdapter("SELECT CD FROM TST_COM01 WHERE CD = 'ZZZZ'", ds, "Sum_None"), [Is].EqualTo(Com01Def.Com01Err.Inv))
        Assert.That(ds.Tables("Sum_None").Rows.Count, [Is].EqualTo(0))
        Dim dsNew As DataSet = Nothing
        ' A DataSet passed as Nothing is created by ExecuteAdapter.
        Assert.That(m_cn.ExecuteAdapter("SELECT CD FROM TST_COM01", dsNew, ""), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(dsNew.Tables(0).Rows.Count, [Is].EqualTo(2))
        ' Error results compare below Ok.
        Assert.That(m_cn.ExecuteAdapter("SELECT NOCOLUMN FROM TST_COM01", ds, ""), [Is].LessThan(Com01Def.Com01Err.Ok))
    End Sub

    <Test>
    Public Sub Transaction_CommitKeeps_RollBackUndoes()
        Assert.That(m_cn.BeginTrans(), [Is].EqualTo(Com01Def.Com01Err.Ok))
        m_cn.RunSql("INSERT INTO TST_COM01 (CD) VALUES ('B001')")
        Assert.That(m_cn.Commit(), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(m_cn.BeginTrans(), [Is].EqualTo(Com01Def.Com01Err.Ok))
        m_cn.RunSql("INSERT INTO TST_COM01 (CD) VALUES ('B002')")
        m_cn.RunSql("DELETE FROM TST_COM01 WHERE CD = 'A001'")
        ' RollBack undoes both the B002 insert and the A001 delete, while B001, committed earlier,
        ' stays.
        Assert.That(m_cn.RollBack(), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(Count("CD IN ('A001', 'B001')"), [Is].EqualTo(2))
        Assert.That(Count("CD = 'B002'"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub DuplicateKey_IsPrKeyErr_AndTheTransactionGoesOn()
        ' Outside a transaction, a duplicate key gives PrKeyErr.
        Assert.That(m_cn.RunSql("INSERT INTO TST_COM01 (CD) VALUES ('A001')"), [Is].EqualTo(Com01Def.Com01Err.PrKeyErr))
        m_cn.BeginTrans()
        m_cn.RunSql("INSERT INTO TST_COM01 (CD) VALUES ('C001')")
        ' Inside a transaction, the duplicate leaves the earlier insert in place. The update and
        ' Commit that follow still succeed.
        Assert.That(m_cn.RunSql("INSERT INTO TST_COM01 (CD) VALUES ('C001')"), [Is].EqualTo(Com01Def.Com01Err.PrKeyErr))
        Dim nCnt As Integer
        Assert.That(m_cn.RunSql("UPDATE TST_COM01 SET NM = 'z' WHERE CD = 'C001'", nCnt), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Assert.That(nCnt, [Is].EqualTo(1))
        m_cn.Commit()
        Assert.That(Count("CD = 'C001' AND NM = 'z'"), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub RowLockedByAnother_IsLockErr()
        Dim other = OpenDb()
        Try
            Dim ds As New DataSet
            other.BeginTrans()
            Assert.That(other.ExecuteAdapter("SELECT CNTER FROM TST_COM01 WITH (UPDLOCK) WHERE CD = 'A001'", ds, ""), [Is].EqualTo(Com01Def.Com01Err.Ok))
            ' The other connection's UPDLOCK makes both an UPDATE and an UPDLOCK read from m_cn
            ' return LockErr.
            Assert.That(m_cn.RunSql("UPDATE TST_COM01 SET CNTER = CNTER + 1 WHERE CD = 'A001'"), [Is].EqualTo(Com01Def.Com01Err.LockErr))
            Assert.That(m_cn.ExecuteAdapter("SELECT CNTER FROM TST_COM01 WITH (UPDLOCK) WHERE CD = 'A001'", ds, ""), [Is].EqualTo(Com01Def.Com01Err.LockErr))
            other.RollBack()
            ' After the other side's RollBack releases the lock, the same update is Ok.
            Assert.That(m_cn.RunSql("UPDATE TST_COM01 SET CNTER = CNTER + 1 WHERE CD = 'A001'"), [Is].EqualTo(Com01Def.Com01Err.Ok))
        Finally
            other.Close()
        End Try
    End Sub

    <Test>
    Public Sub GetSvrTime_DateOrDateAndTime()
        ' True gives the date only; False adds the time.
        Dim strDate As String = m_cn.GetSvrTime(True)
        Dim strTime As String = m_cn.GetSvrTime(False)
        Assert.That(strDate, Does.Match("^\d{4}/\d{2}/\d{2}$"))
        Assert.That(strTime, Does.Match("^\d{4}/\d{2}/\d{2} \d{2}:\d{2}:\d{2}$"))
        Assert.That(Date.ParseExact(strTime, "yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture), [Is].EqualTo(Now).Within(TimeSpan.FromMinutes(1)))
        ' The result is compared with UTC plus 9 hours, within a minute.
        Assert.That(m_cn.Get_JaoanStandartTime(), [Is].EqualTo(Date.UtcNow.AddHours(9)).Within(TimeSpan.FromMinutes(1)))
    End Sub

End Class
