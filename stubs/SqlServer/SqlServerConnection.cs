// Stand-in for Microsoft SQL Server (part of stubs/SqlServer): a connection that takes an OLE DB / SQL Server
// connection string and T-SQL text, and runs the text, rewritten by TSqlRewriter, on PostgreSQL through Npgsql.
using System;
using System.Collections.Generic;
using System.Data;
using System.Security.Cryptography;
using System.Text;
using Npgsql;

namespace SqlServer
{
    public sealed class SqlServerConnection : IDisposable
    {
        /// <summary>How long a statement waits for a row or table that another connection holds before it
        /// fails with a lock error.</summary>
        public const int LockTimeoutMs = 3000;

        static readonly HashSet<string> s_supported = new HashSet<string>();
        readonly NpgsqlConnection m_cn;
        NpgsqlTransaction m_tr;
        int m_trDepth;

        public string Database { get; }
        public string DataSource { get; }

        /// <param name="connectionString">OLE DB or SQL Server form: Data Source=host[\instance][,port];
        /// Initial Catalog=db; User ID=user; Password=pw (Server, Database, UID, PWD also).</param>
        public SqlServerConnection(string connectionString)
        {
            string host = "localhost", db = "", user = "", pw = "";
            int port = 5432;
            foreach (var part in (connectionString ?? "").Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq < 0) continue;
                string key = part.Substring(0, eq).Trim().ToLowerInvariant();
                string val = part.Substring(eq + 1).Trim().Trim('"', '\'');
                switch (key)
                {
                    case "data source": case "server": case "address": case "addr":
                        DataSource = val;
                        string h = val.StartsWith("tcp:", StringComparison.OrdinalIgnoreCase) ? val.Substring(4) : val;
                        int comma = h.IndexOf(',');
                        if (comma >= 0) { int.TryParse(h.Substring(comma + 1), out port); h = h.Substring(0, comma); }
                        int bs = h.IndexOf('\\');
                        if (bs >= 0) h = h.Substring(0, bs);
                        host = h == "." || h == "(local)" || h.Length == 0 ? "localhost" : h;
                        break;
                    case "initial catalog": case "database": db = val; break;
                    case "user id": case "uid": case "user": user = val; break;
                    case "password": case "pwd": pw = val; break;
                }
            }
            // A developer's own database (db/db.env): MITERIO_DB_NAME names it in place of the connection string's.
            string own = Environment.GetEnvironmentVariable("MITERIO_DB_NAME");
            if (!string.IsNullOrEmpty(own)) db = own;
            Database = db;
            var b = new NpgsqlConnectionStringBuilder
            {
                Host = host, Port = port, Database = db, Username = user, Password = pw,
                Timeout = 15, CommandTimeout = 0, Pooling = true,
            };
            m_cn = new NpgsqlConnection(b.ConnectionString);
        }

        public bool IsOpen => m_cn.State == ConnectionState.Open;
        public bool InTransaction => m_tr != null;

        public void Open()
        {
            Run(() =>
            {
                m_cn.Open();
                using (var cmd = new NpgsqlCommand("SET lock_timeout = " + LockTimeoutMs, m_cn)) cmd.ExecuteNonQuery();
                InstallSupport();
                return 0;
            }, "(open)");
        }

        public void Close()
        {
            if (m_tr != null) { try { m_tr.Rollback(); } catch (Exception) { } m_tr = null; m_trDepth = 0; }
            m_cn.Close();
        }

        public void Dispose() => Close();

        /// <summary>Runs T-SQL that returns no rows; the count of rows it changed. @P1, @P2 ... in the text stand
        /// for values[0], values[1] ...</summary>
        public int Execute(string tsql, params object[] values)
        {
            string sql = TSqlRewriter.Rewrite(tsql);
            if (Rules.MergeRule.IsMerge(sql))
                return Statement(Rules.MergeRule.Counting(sql, values), null, cmd => Convert.ToInt32(cmd.ExecuteScalar()));
            return Statement(sql, values, cmd => cmd.ExecuteNonQuery());
        }

        /// <summary>Runs a T-SQL query and adds its rows to the table of that name in ds (made where missing,
        /// "" = "Table", as a data adapter does); the count of rows the query returned.</summary>
        public int Fill(DataSet ds, string tableName, string tsql, params object[] values)
        {
            string sql = TSqlRewriter.Rewrite(tsql);
            var names = TSqlRewriter.Spellings(tsql);
            return Statement(sql, values, cmd =>
            {
                using (var rd = cmd.ExecuteReader())
                {
                    string tn = string.IsNullOrEmpty(tableName) ? "Table" : tableName;
                    DataTable table = ds.Tables.Contains(tn) ? ds.Tables[tn] : ds.Tables.Add(tn);
                    int n = rd.FieldCount;
                    var cols = new DataColumn[n];
                    var used = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                    for (int i = 0; i < n; i++)
                    {
                        string pgName = rd.GetName(i);
                        string name = pgName == "?column?" ? "" : names.TryGetValue(pgName, out var w) ? w : pgName.ToUpperInvariant();
                        // A name that this result already gave an earlier column gets a number, as ADO.NET's Fill does (NM, NM1).
                        if (name.Length > 0 && !used.Add(name))
                        {
                            int k = 1;
                            while (!used.Add(name + k)) k++;
                            name += k;
                        }
                        Type type = rd.GetFieldType(i);
                        // SQL Server's COUNT and SUM of int give int where PostgreSQL gives bigint.
                        if (type == typeof(long)) type = typeof(int);
                        cols[i] = name.Length > 0 && table.Columns.Contains(name) ? table.Columns[name] : table.Columns.Add(name, type);
                    }
                    int rows = 0;
                    var vals = new object[n];
                    table.BeginLoadData();
                    while (rd.Read())
                    {
                        var row = table.NewRow();
                        for (int i = 0; i < n; i++)
                        {
                            object v = rd.IsDBNull(i) ? DBNull.Value : rd.GetValue(i);
                            if (v is long l && cols[i].DataType == typeof(int)) v = checked((int)l);
                            row[cols[i]] = v;
                        }
                        table.Rows.Add(row);
                        rows++;
                    }
                    table.EndLoadData();
                    return rows;
                }
            });
        }

        /// <summary>The first column of the first row of a T-SQL query, or null.</summary>
        public object Scalar(string tsql, params object[] values)
        {
            string sql = TSqlRewriter.Rewrite(tsql);
            return Statement(sql, values, cmd => { var v = cmd.ExecuteScalar(); return v is DBNull ? null : v; });
        }

        /// <summary>BEGIN TRAN: nested calls only count, as @@TRANCOUNT does.</summary>
        public void BeginTransaction()
        {
            if (m_tr == null) m_tr = Run(() => m_cn.BeginTransaction(), "BEGIN TRAN");
            m_trDepth++;
        }

        /// <summary>COMMIT: the outermost one commits.</summary>
        public void Commit()
        {
            if (m_tr == null) throw new SqlServerException("COMMIT without BEGIN TRAN", SqlServerErrorKind.Other, null, null);
            if (--m_trDepth > 0) return;
            var tr = m_tr;
            m_tr = null;
            Run(() => { tr.Commit(); return 0; }, "COMMIT");
        }

        /// <summary>ROLLBACK: undoes the whole transaction, however deep.</summary>
        public void Rollback()
        {
            if (m_tr == null) throw new SqlServerException("ROLLBACK without BEGIN TRAN", SqlServerErrorKind.Other, null, null);
            var tr = m_tr;
            m_tr = null;
            m_trDepth = 0;
            Run(() => { tr.Rollback(); return 0; }, "ROLLBACK");
        }

        // One statement. Inside a transaction a failed statement is undone alone (a savepoint), and the
        // transaction goes on, as on SQL Server.
        T Statement<T>(string sql, object[] values, Func<NpgsqlCommand, T> body)
        {
            return Run(() =>
            {
                if (m_tr != null) Plain("SAVEPOINT tsql_stmt");
                try
                {
                    T r;
                    using (var cmd = new NpgsqlCommand(sql, m_cn, m_tr))
                    {
                        for (int i = 0; values != null && i < values.Length; i++) cmd.Parameters.Add(Parameter("P" + (i + 1), values[i]));
                        r = body(cmd);
                    }
                    if (m_tr != null) Plain("RELEASE SAVEPOINT tsql_stmt");
                    return r;
                }
                catch (PostgresException)
                {
                    if (m_tr != null) Plain("ROLLBACK TO SAVEPOINT tsql_stmt");
                    throw;
                }
            }, sql);
        }

        // A value as SQL Server takes it: text (and null) untyped, so that PostgreSQL reads it as the column
        // or operand needs, as it reads a literal; a Boolean as bit 0 / 1.
        static NpgsqlParameter Parameter(string name, object value)
        {
            if (value == null || value is DBNull || value is string || value is char)
                return new NpgsqlParameter(name, NpgsqlTypes.NpgsqlDbType.Unknown) { Value = value == null || value is DBNull ? (object)DBNull.Value : value.ToString() };
            if (value is bool b) return new NpgsqlParameter(name, b ? 1 : 0);
            if (value is DateTime d) return new NpgsqlParameter(name, NpgsqlTypes.NpgsqlDbType.Timestamp) { Value = d };
            return new NpgsqlParameter(name, value);
        }

        void Plain(string sql)
        {
            using (var cmd = new NpgsqlCommand(sql, m_cn, m_tr)) cmd.ExecuteNonQuery();
        }

        static T Run<T>(Func<T> f, string sql)
        {
            try
            {
                return f();
            }
            catch (PostgresException ex)
            {
                throw new SqlServerException(ex.Message + "\n" + sql, SqlServerException.KindOf(ex.SqlState), ex.SqlState, ex);
            }
            catch (NpgsqlException ex)
            {
                throw new SqlServerException(ex.Message + "\n" + sql, SqlServerErrorKind.Other, null, ex);
            }
        }

        // The rules' functions, operators and views, made once a database (and again when the rules change).
        void InstallSupport()
        {
            string script = TSqlRewriter.SupportSql;
            string stamp;
            using (var md5 = MD5.Create())
                stamp = BitConverter.ToString(md5.ComputeHash(Encoding.UTF8.GetBytes(script))).Replace("-", "");
            string key = m_cn.ConnectionString + "|" + stamp;
            lock (s_supported) if (s_supported.Contains(key)) return;
            using (var tr = m_cn.BeginTransaction())
            {
                using (var cmd = new NpgsqlCommand("SELECT pg_advisory_xact_lock(7284001)", m_cn, tr)) cmd.ExecuteNonQuery();
                bool current;
                using (var cmd = new NpgsqlCommand(
                    "SELECT obj_description(p.oid, 'pg_proc') FROM pg_proc p WHERE p.proname = 'tsql_support_stamp'", m_cn, tr))
                    current = (cmd.ExecuteScalar() as string) == stamp;
                if (!current)
                {
                    using (var cmd = new NpgsqlCommand(script, m_cn, tr)) cmd.ExecuteNonQuery();
                    using (var cmd = new NpgsqlCommand(
                        "CREATE OR REPLACE FUNCTION tsql_support_stamp() RETURNS int LANGUAGE sql AS 'SELECT 1';" +
                        "COMMENT ON FUNCTION tsql_support_stamp() IS '" + stamp + "'", m_cn, tr)) cmd.ExecuteNonQuery();
                }
                tr.Commit();
            }
            lock (s_supported) s_supported.Add(key);
        }
    }
}
