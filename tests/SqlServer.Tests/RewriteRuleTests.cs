/*
 * Runs T-SQL as the programs write it through SqlServerConnection against a live database, and
 * checks the rows, column names, value types and affected-row counts that come back. CreateTables
 * rebuilds two tables once per fixture. SetUp then opens a fresh connection into m_cn and reloads
 * the same three TST_HD rows and three TST_BD rows, so each test starts from identical data.
 * TearDown closes that connection. Query and One wrap Fill to give a DataTable or its first cell.
 * Every connection comes from Connect, so all of them share the settings read from the .udl file.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using NUnit.Framework;

namespace SqlServer.Tests
{
    /// <summary>Each rewrite rule: T-SQL as the programs write it, run on the database through the stand-in.</summary>
    [TestFixture]
    public class RewriteRuleTests
    {
        /// <summary>
        /// Opened in SetUp and closed in TearDown; a test that needs a second session, as the lock
        /// test does, opens its own through Connect.
        /// </summary>
        SqlServerConnection m_cn;

        /// <summary>A connection with the programs' settings: the connection line of the .udl beside them.</summary>
        internal static SqlServerConnection Connect()
        {
            string udl = Path.Combine(TestContext.CurrentContext.TestDirectory, "FkHanbai.udl");
            // The .udl is read as UTF-16. The first non-blank line that does not start with "[" or
            // ";" is taken as the connection string, and First throws if there is none.
            string line = File.ReadAllLines(udl, Encoding.Unicode).First(l => l.Trim().Length > 0 && !l.StartsWith("[") && !l.StartsWith(";"));
            var cn = new SqlServerConnection(line);
            // The connection is returned open; the caller owns it and must close or dispose it.
            cn.Open();
            return cn;
        }

        [OneTimeSetUp]
        public void CreateTables()
        {
            using (var cn = Connect())
            {
                // Dropping first keeps CREATE from failing when tables are left over from an
                // earlier run.
                cn.Execute("DROP TABLE IF EXISTS TST_HD; DROP TABLE IF EXISTS TST_BD");
                // CNTER defaults to 0 for inserts that omit it; the lock and MERGE tests increment
                // it.
                cn.Execute("CREATE TABLE TST_HD (CD CHAR(4) PRIMARY KEY, NM VARCHAR(20), SUR INT, YMD TIMESTAMP(3), CNTER INT NOT NULL DEFAULT 0)");
                // INPMAN stays NULL after SetUp; only the tests that compare or copy it fill it
                // in.
                cn.Execute("CREATE TABLE TST_BD (CD CHAR(4), SEQ INT, KIN NUMERIC(12,2), INPMAN VARCHAR(10), PRIMARY KEY (CD, SEQ))");
            }
        }

        [OneTimeTearDown]
        public void DropTables()
        {
            // There is no IF EXISTS here, so this depends on CreateTables having run.
            using (var cn = Connect()) cn.Execute("DROP TABLE TST_HD; DROP TABLE TST_BD");
        }

        [SetUp]
        public void SetUp()
        {
            m_cn = Connect();
            // Clearing both tables first keeps inserts, updates and deletes made by one test from
            // reaching the next.
            m_cn.Execute("DELETE FROM TST_HD; DELETE FROM TST_BD");
            // A003 has NULL NM and YMD, which the ISNULL and NULL-join tests rely on; CNTER takes
            // its default of 0.
            m_cn.Execute("INSERT INTO TST_HD (CD, NM, SUR, YMD) VALUES ('A001', 'one', 1, '2024/01/31 10:11:12'), ('A002', 'two', 2, '2024/03/31 00:00:00'), ('A003', NULL, 3, NULL)");
            // A001 gets two detail rows totalling 300.50 and A002 one row of 10, while A003 gets
            // none; the UPDATE ... FROM tests depend on these sums.
            m_cn.Execute("INSERT INTO TST_BD (CD, SEQ, KIN) VALUES ('A001', 1, 100.50), ('A001', 2, 200), ('A002', 1, 10)");
        }

        [TearDown]
        public void TearDown() => m_cn.Close();

        DataTable Query(string tsql, params object[] values)
        {
            var ds = new DataSet();
            // The values bind in order to @P1, @P2 and so on, as the MERGE and parameter tests
            // show.
            m_cn.Fill(ds, "", tsql, values);
            return ds.Tables[0];
        }

        /// <summary>
        /// This throws if the query returns no rows.
        /// </summary>
        object One(string tsql) => Query(tsql).Rows[0][0];

        [Test]
        public void Columns_ComeBackAsTheTextWritesThem_StarInUpperCase_CountAsInt()
        {
            var t = Query("SELECT COUNT(*) AS Kensu, MAX(h.Nm) AS MaxNm FROM TST_HD AS h");
            Assert.That(t.Columns.Cast<DataColumn>().Select(c => c.ColumnName), Is.EqualTo(new[] { "Kensu", "MaxNm" }));
            // The lookup with "KENSU" still finds "Kensu", because DataTable column lookup falls
            // back to a case-insensitive match. COUNT(*) over the three rows must come back as an
            // int 3.
            Assert.That(t.Rows[0]["KENSU"], Is.TypeOf<int>().And.EqualTo(3));
            t = Query("SELECT * FROM TST_HD WHERE CD = 'A001'");
            Assert.That(t.Columns[0].ColumnName, Is.EqualTo("CD"));
            Assert.That(t.Rows[0]["CD"], Is.EqualTo("A001"));
        }

        [Test]
        public void QuotedNames()
        {
            Assert.That(Query("SELECT [CD], [Nm] FROM [TST_HD] WHERE [CD] = 'A002'").Rows[0]["Nm"], Is.EqualTo("two"));
        }

        [Test]
        public void NationalStrings()
        {
            Assert.That(One("SELECT N'日本語' + NM FROM TST_HD WHERE CD = N'A001'"), Is.EqualTo("日本語one"));
        }

        [Test]
        public void WideSpaces_SeparateWords()
        {
            Assert.That(One("SELECT COUNT(*) FROM TST_HD WHERE SUR\u3000IN (1, 2)"), Is.EqualTo(2));
        }

        [Test]
        public void Top_InAQueryAndInASubquery()
        {
            // A003 is the highest CD, so it comes first in descending order.
            var t = Query("SELECT TOP 1 CD FROM TST_HD ORDER BY CD DESC");
            Assert.That(t.Rows.Count, Is.EqualTo(1));
            Assert.That(t.Rows[0][0], Is.EqualTo("A003"));
            // The subquery takes the lowest SUR above 1, which is A002, so exactly one outer row
            // matches.
            Assert.That(One("SELECT COUNT(*) FROM TST_HD WHERE CD = (SELECT TOP 1 CD FROM TST_HD WHERE SUR > 1 ORDER BY SUR)"), Is.EqualTo(1));
            Assert.That(Query("SELECT DISTINCT TOP (2) SUR FROM TST_HD ORDER BY SUR").Rows.Count, Is.EqualTo(2));
        }

        [Test]
        public void TableHints_UpdLockHoldsTheRowUntilCommit_NoLockIsDropped()
        {
            // The NOLOCK hint must be accepted and still return the row.
            Assert.That(Query("SELECT CNTER FROM TST_HD WITH (NOLOCK) WHERE CD = 'A001'").Rows.Count, Is.EqualTo(1));
            m_cn.BeginTransaction();
            // Inside the transaction, UPDLOCK holds A001. The second connection's update of that
            // row must fail with the Lock kind, while A002 stays writable.
            Assert.That(Query("SELECT H.CNTER FROM TST_HD AS H WITH (UPDLOCK) WHERE H.CD = 'A001'").Rows.Count, Is.EqualTo(1));
            using (var other = Connect())
            {
                var ex = Assert.Throws<SqlServerException>(() => other.Execute("UPDATE TST_HD SET CNTER = CNTER + 1 WHERE CD = 'A001'"));
                Assert.That(ex.Kind, Is.EqualTo(SqlServerErrorKind.Lock));
                Assert.That(other.Execute("UPDATE TST_HD SET CNTER = CNTER + 1 WHERE CD = 'A002'"), Is.EqualTo(1), "other rows stay free");
                // Commit releases the held row, so the retry below succeeds.
                m_cn.Commit();
                Assert.That(other.Execute("UPDATE TST_HD SET CNTER = CNTER + 1 WHERE CD = 'A001'"), Is.EqualTo(1));
            }
        }

        [Test]
        public void IsNull()
        {
            Assert.That(One("SELECT ISNULL(NM, '') FROM TST_HD WHERE CD = 'A003'"), Is.EqualTo(""));
            // SUM over no rows gives NULL, so ISNULL returns the 0, and it must arrive as decimal
            // 0m. The mixed-case IsNull must also be recognised.
            Assert.That(One("SELECT IsNull(SUM(KIN), 0) FROM TST_BD WHERE CD = 'ZZZZ'"), Is.EqualTo(0m));
        }

        [Test]
        public void Convert_ToCharTypes_WithDateStyles()
        {
            Assert.That(One("SELECT CONVERT(VARCHAR(3), SUR) FROM TST_HD WHERE CD = 'A002'"), Is.EqualTo("2"));
            // Style 111 gives year/month/day with slashes, 112 gives eight digits, and 120 cut to
            // 10 characters gives the dashed date; the time is dropped in each case.
            Assert.That(One("SELECT CONVERT(VARCHAR, YMD, 111) FROM TST_HD WHERE CD = 'A001'"), Is.EqualTo("2024/01/31"));
            Assert.That(One("SELECT CONVERT(VARCHAR(8), YMD, 112) FROM TST_HD WHERE CD = 'A001'"), Is.EqualTo("20240131"));
            Assert.That(One("SELECT CONVERT(VARCHAR(10), YMD, 120) FROM TST_HD WHERE CD = 'A001'"), Is.EqualTo("2024-01-31"));
            // A text input is passed through unchanged.
            Assert.That(One("SELECT CONVERT(VARCHAR(10), '2024/05/06', 111)"), Is.EqualTo("2024/05/06"));
            Assert.That(One("SELECT CONVERT(DATETIME, '2024/05/06 07:08:09')"), Is.EqualTo(new DateTime(2024, 5, 6, 7, 8, 9)));
        }

        [Test]
        public void TypeNames_InCast()
        {
            Assert.That(One("SELECT CAST('2024/05/06' AS DATETIME)"), Is.EqualTo(new DateTime(2024, 5, 6)));
            // The value cast to NVARCHAR(MAX) joins with 'x' as text: 3 becomes "3x".
            Assert.That(One("SELECT CAST(SUR AS NVARCHAR(MAX)) + 'x' FROM TST_HD WHERE CD = 'A003'"), Is.EqualTo("3x"));
            // Convert.ToInt32 lets the check ignore which integer type comes back for BIT 1 plus
            // TINYINT 2.
            Assert.That(Convert.ToInt32(One("SELECT CAST(1 AS BIT) + CAST(2 AS TINYINT)")), Is.EqualTo(3));
            // Nine spaces plus "2", cut to the last three characters, gives "  2".
            Assert.That(One("SELECT RIGHT('         ' + CAST(SUR AS varchar), 3) FROM TST_HD WHERE CD = 'A002'"), Is.EqualTo("  2"));
        }

        [Test]
        public void DateAdd_DateDiff_DatePart()
        {
            // Stepping back a month from the 31st lands on the last day of February, which is the
            // 29th in a leap year.
            Assert.That(One("SELECT DATEADD(MONTH, -1, '2024/03/31')"), Is.EqualTo(new DateTime(2024, 2, 29)));
            // A space before "(" and the abbreviation dd must both still be recognised.
            Assert.That(One("SELECT DATEADD (dd, 1, YMD) FROM TST_HD WHERE CD = 'A001'"), Is.EqualTo(new DateTime(2024, 2, 1, 10, 11, 12)));
            // Only A001's YMD is before the shifted value; A003's NULL YMD never matches.
            Assert.That(One("SELECT COUNT(*) FROM TST_HD WHERE YMD < (SELECT DATEADD (MONTH, -1, '2024/03/15 00:00:00'))"), Is.EqualTo(1));
            // DATEDIFF counts the boundaries crossed, not whole periods. Dates one day apart
            // across a month or year boundary give 1, and 10:11:12 to the next midnight gives 1
            // day.
            Assert.That(One("SELECT DATEDIFF(MONTH, '2024/01/31', '2024/02/01')"), Is.EqualTo(1));
            Assert.That(One("SELECT DATEDIFF(DAY, YMD, '2024/02/01') FROM TST_HD WHERE CD = 'A001'"), Is.EqualTo(1));
            Assert.That(One("SELECT DATEDIFF(YEAR, '2023/12/31', '2024/01/01')"), Is.EqualTo(1));
            Assert.That(One("SELECT DATEPART(MONTH, YMD) FROM TST_HD WHERE CD = 'A002'"), Is.EqualTo(3));
        }

        [Test]
        public void Len_CharIndex_Space_GetDate()
        {
            // LEN ignores trailing spaces, so 'ab  ' gives 2. CD is CHAR(4) and filled, so it
            // gives 4.
            Assert.That(One("SELECT LEN('ab  ')"), Is.EqualTo(2));
            Assert.That(One("SELECT LEN(CD) FROM TST_HD WHERE CD = 'A001'"), Is.EqualTo(4));
            // Positions are 1-based. Starting at 3 skips the first 'b' and finds the one at 4, and
            // a missing text gives 0.
            Assert.That(One("SELECT CHARINDEX('b', 'abcb')"), Is.EqualTo(2));
            Assert.That(One("SELECT CHARINDEX('b', 'abcb', 3)"), Is.EqualTo(4));
            Assert.That(One("SELECT CHARINDEX('x', 'abcb')"), Is.EqualTo(0));
            Assert.That(One("SELECT 'a' + SPACE(3) + 'b'"), Is.EqualTo("a   b"));
            // The result is compared with the local clock, with a tolerance of one minute.
            Assert.That((DateTime)One("SELECT GETDATE()"), Is.EqualTo(DateTime.Now).Within(TimeSpan.FromMinutes(1)));
        }

        [Test]
        public void IsNull_WithABlankDefault_IsZeroForANumber_TheBlankForAText()
        {
            // A blank default on a number column is taken as 0; here SUR has no NULLs, so the sum
            // is 1+2+3=6.
            Assert.That(One("SELECT SUM(ISNULL(SUR, '')) FROM TST_HD"), Is.EqualTo(6));
            // A003 has no detail row, so KIN is NULL, ' ' becomes 0, and adding 1 gives 1.
            Assert.That(One("SELECT ISNULL(B.KIN, ' ') + 1 FROM TST_HD AS H LEFT JOIN TST_BD AS B ON B.CD = H.CD WHERE H.CD = 'A003'"), Is.EqualTo(1));
            Assert.That(One("SELECT '[' + ISNULL(NM, ' ') + ']' FROM TST_HD WHERE CD = 'A003'"), Is.EqualTo("[ ]"));
            Assert.That(One("SELECT ISNULL(NM, '') FROM TST_HD WHERE CD = 'A002'"), Is.EqualTo("two"));
        }

        [Test]
        public void TextComparedWithANumber_ComparesAsNumbers_WithAQuotedLiteralAsTexts()
        {
            // The SEQ 1 rows (A001 and A002) get '0001', and the SEQ 2 row gets ' 10'.
            m_cn.Execute("UPDATE TST_BD SET INPMAN = '0001' WHERE SEQ = 1");
            m_cn.Execute("UPDATE TST_BD SET INPMAN = ' 10' WHERE SEQ = 2");
            // Against a bare number, the texts are compared as numbers: '0001' equals 1 for two
            // rows, and only ' 10' is at least 2.
            Assert.That(One("SELECT COUNT(*) FROM TST_BD WHERE INPMAN = 1"), Is.EqualTo(2));
            Assert.That(One("SELECT SEQ FROM TST_BD WHERE INPMAN >= 2"), Is.EqualTo(2));
            // A quoted literal compares as text, so '0001' is not '1'. As texts, '0001' and ' 10'
            // both sort below '2', which matches all three rows.
            Assert.That(One("SELECT COUNT(*) FROM TST_BD WHERE INPMAN = '1'"), Is.EqualTo(0));
            Assert.That(One("SELECT COUNT(*) FROM TST_BD WHERE INPMAN < '2'"), Is.EqualTo(3), "as texts: ' 10' < '2'");
        }

        [Test]
        public void RTrim_OnANumberComparesAsTheNumber_OnTextTrims()
        {
            // RTRIM of the int SUR still compares as a number. Of the values 1, 2 and 3, excluding
            // 0 and 2 leaves two rows.
            Assert.That(One("SELECT COUNT(*) FROM TST_HD WHERE RTRIM(SUR) <> 0 AND RTRIM(SUR) <> 2"), Is.EqualTo(2));
            Assert.That(One("SELECT RTRIM(CD) + '|' + RTRIM('ab  ') FROM TST_HD WHERE CD = 'A001'"), Is.EqualTo("A001|ab"));
        }

        [Test]
        public void Round_OnFloats_AndCuttingOff()
        {
            // Without a third argument, or with 0, ROUND rounds: 1.2345 gives 1.23 and 1.239 gives
            // 1.24. A nonzero third argument cuts off instead, so 1.239 gives 1.23.
            Assert.That(Convert.ToDecimal(One("SELECT ROUND(1.2345, 2)")), Is.EqualTo(1.23m));
            Assert.That(Convert.ToDecimal(One("SELECT ROUND(1.239, 2, 1)")), Is.EqualTo(1.23m));
            Assert.That(Convert.ToDecimal(One("SELECT ROUND(1.239, 2, 0)")), Is.EqualTo(1.24m));
            // A002's KIN is 10: 10*1.5=15, the ceiling is 15, divided by 1 and times sign 1 gives
            // 15.
            Assert.That(Convert.ToDouble(One("SELECT (CEILING(ABS(KIN * 1.5) * POWER(10, 0)) / POWER(10, 0) * SIGN(KIN)) FROM TST_BD WHERE CD = 'A002'")), Is.EqualTo(15d));
            // A tolerance is used because the product may come back as a floating value.
            Assert.That(Convert.ToDouble(One("SELECT ROUND(POWER(10, 0) * 2.345, 2)")), Is.EqualTo(2.35d).Within(1e-9));
        }

        [Test]
        public void StringPlus_JoinsText_AndAddsNumbers()
        {
            // Only A001 has SEQ 2. '000'+'2' gives '0002', RIGHT 3 gives '002', and the result is
            // "A001-002".
            Assert.That(One("SELECT (CASE WHEN H.CD <> '' THEN H.CD + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), B.SEQ), '') , 3) ELSE '' END) FROM TST_HD AS H INNER JOIN TST_BD AS B ON B.CD = H.CD WHERE B.SEQ = 2"),
                        Is.EqualTo("A001-002"));
            // Full-width characters must be joined unchanged.
            Assert.That(One("SELECT ('＊　' + NM + '計　＊') FROM TST_HD WHERE CD = 'A002'"), Is.EqualTo("＊　two計　＊"));
            // An int plus a text adds as numbers, so 1 + '2' gives 3.
            Assert.That(One("SELECT SUR + '2' FROM TST_HD WHERE CD = 'A001'"), Is.EqualTo(3));
            // A NULL NM makes the whole join NULL, which arrives as DBNull.
            Assert.That(One("SELECT 'x' + NM FROM TST_HD WHERE CD = 'A003'"), Is.EqualTo(DBNull.Value));
        }

        [Test]
        public void Merge_InsertsThenUpdates()
        {
            // The first run finds no B001 and inserts it with CNTER at its default 0. The second
            // run matches, so it renames the row and raises CNTER to 1. Each run affects one row.
            const string merge = "MERGE TST_HD AS T USING (SELECT 'B001' AS CD, @P1 AS NM) AS S ON T.CD = S.CD " +
                                 "WHEN MATCHED THEN UPDATE SET T.NM = S.NM, T.CNTER = T.CNTER + 1 " +
                                 "WHEN NOT MATCHED BY TARGET THEN INSERT (T.CD, NM, SUR) VALUES (S.CD, S.NM, 0);";
            Assert.That(m_cn.Execute(merge, "new"), Is.EqualTo(1));
            Assert.That(m_cn.Execute(merge, "renamed"), Is.EqualTo(1));
            var r = Query("SELECT NM, CNTER FROM TST_HD WHERE CD = 'B001'").Rows[0];
            Assert.That(r["NM"], Is.EqualTo("renamed"));
            Assert.That(r["CNTER"], Is.EqualTo(1));
        }

        [Test]
        public void CatalogViews_ListTheTablesHoldingAColumn()
        {
            // The old catalog views must still work. xtype 'U' keeps user tables, and only TST_BD
            // has INPMAN; Does.Contain tolerates other tables in the database.
            var t = Query("SELECT SYSOBJ.name AS TABLE_NM FROM syscolumns AS SYSCOL, sysobjects AS SYSOBJ WHERE SYSOBJ.xtype = 'U' AND " +
                          "SYSCOL.id = SYSOBJ.id AND SYSCOL.name = 'INPMAN' AND SYSOBJ.name NOT LIKE 'W%' ORDER BY SYSOBJ.name");
            var names = t.Rows.Cast<DataRow>().Select(r => (string)r["TABLE_NM"]).ToList();
            Assert.That(names, Does.Contain("TST_BD").And.Not.Contain("TST_HD"));
        }

        [Test]
        public void DeleteJoin_AndDeleteWithoutFrom()
        {
            // NM 'one' selects A001, and SEQ 2 removes one of its rows, leaving 2 detail rows.
            Assert.That(m_cn.Execute("DELETE WL FROM TST_BD AS WL INNER JOIN TST_HD AS H ON H.CD = WL.CD AND H.NM = 'one' WHERE (WL.SEQ = 2)"), Is.EqualTo(1));
            Assert.That(One("SELECT COUNT(*) FROM TST_BD"), Is.EqualTo(2));
            // DELETE without FROM removes A002's single row.
            Assert.That(m_cn.Execute("DELETE TST_BD WHERE CD = 'A002'"), Is.EqualTo(1));
            Assert.That(One("SELECT COUNT(*) FROM TST_BD"), Is.EqualTo(1));
        }

        [Test]
        public void UpdateFrom_AJoinedTarget()
        {
            // The target TST_HD is matched through its alias WK1, and the sums are 300.50 for A001
            // and 10 for A002. A003 has no detail rows, so two rows change. The INT column then
            // holds 301.
            int n = m_cn.Execute("UPDATE TST_HD SET SUR = S1.TOTAL FROM TST_HD AS WK1 INNER JOIN ( SELECT CD, SUM(KIN) AS TOTAL FROM TST_BD GROUP BY CD ) AS S1 ON " +
                                 "S1.CD = WK1.CD WHERE WK1.NM IS NOT NULL");
            Assert.That(n, Is.EqualTo(2));
            Assert.That(Query("SELECT SUR FROM TST_HD ORDER BY CD").Rows.Cast<DataRow>().Select(r => r[0]), Is.EqualTo(new object[] { 301, 10, 3 }));
        }

        [Test]
        public void UpdateFrom_TheTargetLeftJoined()
        {
            // The LEFT JOIN keeps all three headers. INPMAN is NULL everywhere, so each NM becomes
            // 'none'.
            Assert.That(m_cn.Execute("UPDATE TST_HD SET NM = ISNULL(B.INPMAN, 'none') FROM TST_HD AS H LEFT JOIN TST_BD AS B ON B.CD = H.CD AND B.SEQ = 2"),
                        Is.EqualTo(3));
            // Only A001 has a SEQ 1 KIN above 50 (100.50). A003's NULL KIN fails the test, so one
            // row changes and its SUR goes from 1 to 11.
            Assert.That(m_cn.Execute("UPDATE TST_HD SET SUR = (SUR + 10) FROM TST_HD AS H LEFT JOIN TST_BD AS B ON B.CD = H.CD AND B.SEQ = 1 WHERE B.KIN > 50 AND H.NM = 'none'"),
                        Is.EqualTo(1));
            Assert.That(Query("SELECT NM, SUR FROM TST_HD ORDER BY CD").Rows.Cast<DataRow>().Select(r => r[0] + " " + r[1]),
                        Is.EqualTo(new[] { "none 11", "none 2", "none 3" }));
        }

        [Test]
        public void UnionNull_TakesTheTypeOfTheOtherQueries()
        {
            // Three queries: the first two leave KIN NULL, the third a number (LZ12's ledger); the first leaves SUR NULL.
            var t = Query("SELECT Z.* FROM ( (SELECT CD, NULL AS SUR, Null AS KIN FROM TST_HD WHERE CD = 'A003') " +
                          "UNION (SELECT H.CD, H.SUR, NULL AS KIN FROM TST_HD AS H WHERE H.CD = @P1) " +
                          "UNION (SELECT B.CD, NULL, B.KIN AS KIN FROM TST_BD AS B WHERE B.SEQ = 2) ) AS Z ORDER BY Z.CD, Z.KIN", "A002");
            // Rows are ordered by CD, then KIN. NULLs print as empty text, and KIN prints with its
            // two decimal places.
            Assert.That(t.Rows.Cast<DataRow>().Select(r => r["CD"] + " " + r["SUR"] + " " + r["KIN"]), Is.EqualTo(new[] { "A001  200.00", "A002 2 ", "A003  " }));
            // KIN takes the decimal type of the third query, even though the first two leave it
            // NULL.
            Assert.That(t.Columns["KIN"].DataType, Is.EqualTo(typeof(decimal)));
        }

        [Test]
        public void Parameters_AreReadAsTheColumnNeeds()
        {
            // Every value is passed as a string: "12" must be read as int for SUR, and the date
            // text as a datetime for YMD.
            Assert.That(m_cn.Execute("INSERT INTO TST_HD (CD, NM, SUR, YMD) VALUES (@P1, @P2, @P3, @P4)", "C001", "名前", "12", "2024/06/07 08:09:10"), Is.EqualTo(1));
            var r = Query("SELECT SUR, YMD FROM TST_HD WHERE CD = @P1 AND SUR = @P2", "C001", 12).Rows[0];
            Assert.That(r["SUR"], Is.EqualTo(12));
            Assert.That(r["YMD"], Is.EqualTo(new DateTime(2024, 6, 7, 8, 9, 10)));
        }

        [Test]
        public void Errors_DuplicateKey_AndAFailedStatementUndoneAloneInATransaction()
        {
            // A001 already exists, so the insert must fail with the DuplicateKey kind.
            var ex = Assert.Throws<SqlServerException>(() => m_cn.Execute("INSERT INTO TST_HD (CD, SUR) VALUES ('A001', 9)"));
            Assert.That(ex.Kind, Is.EqualTo(SqlServerErrorKind.DuplicateKey));
            m_cn.BeginTransaction();
            m_cn.Execute("INSERT INTO TST_HD (CD, SUR) VALUES ('D001', 1)");
            // The failed duplicate undoes only itself. The earlier D001 insert stays in the
            // transaction, so the update and commit leave SUR at 5.
            Assert.Throws<SqlServerException>(() => m_cn.Execute("INSERT INTO TST_HD (CD, SUR) VALUES ('D001', 2)"));
            m_cn.Execute("UPDATE TST_HD SET SUR = 5 WHERE CD = 'D001'");
            m_cn.Commit();
            Assert.That(One("SELECT SUR FROM TST_HD WHERE CD = 'D001'"), Is.EqualTo(5));
        }
    }
}
