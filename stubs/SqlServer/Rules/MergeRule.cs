// Stand-in for Microsoft SQL Server: MERGE.
using System;
using System.Globalization;

namespace SqlServer.Rules
{
    /// <summary>MERGE [INTO] t ... (PostgreSQL 15 has MERGE): INTO where missing; WHEN NOT MATCHED BY TARGET →
    /// WHEN NOT MATCHED; the target's alias dropped from the columns of UPDATE SET and INSERT (...).</summary>
    public sealed class MergeRule : RewriteRule
    {
        // Npgsql 4.1 reads no row count from a MERGE: the statement runs through this function, which returns it.
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION tsql_merge_count(stmt text) RETURNS int LANGUAGE plpgsql AS $$
DECLARE n int;
BEGIN EXECUTE stmt; GET DIAGNOSTICS n = ROW_COUNT; RETURN n; END $$;";

        public static bool IsMerge(string pgSql)
        {
            var t = TokenList.Parse(pgSql);
            return t.Is(t.Next(-1), "MERGE");
        }

        /// <summary>The MERGE as a query of its row count, its @Pn values written in as literals.</summary>
        public static string Counting(string pgSql, object[] values)
        {
            var t = TokenList.Parse(pgSql);
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].Kind != TokenKind.Word || !t[i].Text.StartsWith("@P", StringComparison.OrdinalIgnoreCase)) continue;
                if (!int.TryParse(t[i].Text.Substring(2), out int n) || values == null || n < 1 || n > values.Length) continue;
                t[i].Text = Literal(values[n - 1]);
            }
            return "SELECT tsql_merge_count('" + t.ToString().Replace("'", "''") + "')";
        }

        static string Literal(object v)
        {
            switch (v)
            {
                case null: case DBNull _: return "NULL";
                case bool b: return b ? "1" : "0";
                case Enum e: return Convert.ToInt64(e).ToString(CultureInfo.InvariantCulture);
                case DateTime d: return "'" + d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture) + "'";
                case IFormattable f: return f.ToString(null, CultureInfo.InvariantCulture);
                default: return "'" + v.ToString().Replace("'", "''") + "'";
            }
        }

        public override void Apply(TokenList t)
        {
            int m = t.Next(-1);
            if (!t.Is(m, "MERGE")) return;
            if (!t.Is(t.Next(m), "INTO")) t.Insert(m + 1, " INTO");
            for (int i = m; i < t.Count; i++)
            {
                if (t[i].Is("NOT") && t.Is(t.Next(i), "MATCHED") && t.Is(t.Next(t.Next(i)), "BY") && t.Is(t.Next(t.Next(t.Next(i))), "TARGET"))
                {
                    int by = t.Next(t.Next(i)), target = t.Next(by);
                    t.RemoveRange(by, target + 1 - by);
                }
                else if (t[i].Is("SET") && t.Is(t.Prev(i), "UPDATE"))
                {
                    // Each assignment: [alias .] column = value, up to the next top-level comma or WHEN.
                    int j = t.Next(i);
                    while (j < t.Count)
                    {
                        UnQualify(t, j);
                        int depth = 0;
                        while (j < t.Count && !(depth == 0 && (t[j].Is(",") || t[j].Is("WHEN") || t[j].Is(";"))))
                        {
                            if (t[j].Is("(")) depth++;
                            else if (t[j].Is(")")) depth--;
                            j++;
                        }
                        if (j >= t.Count || !t[j].Is(",")) break;
                        j = t.Next(j);
                    }
                }
                else if (t[i].Is("INSERT") && t.Is(t.Next(i), "("))
                {
                    int open = t.Next(i);
                    for (int j = open + 1; j < t.CloseOf(open); j++) UnQualify(t, j);
                }
            }
        }

        // alias . column → column
        static void UnQualify(TokenList t, int i)
        {
            int dot = t.Next(i);
            if (i < t.Count && t[i].Kind == TokenKind.Word && t.Is(dot, ".")) t.RemoveRange(i, t.Next(dot) - i);
        }
    }
}
