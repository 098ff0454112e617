// Stand-in for Microsoft SQL Server: UPDATE t SET ... FROM t AS a JOIN ... .
namespace SqlServer.Rules
{
    /// <summary>UPDATE t SET a.c = v FROM t AS a INNER JOIN x ON c WHERE w → UPDATE t AS a SET c = v FROM x
    /// WHERE (c) AND (w): the target stands first in the FROM of T-SQL; PostgreSQL names it after UPDATE and
    /// takes no alias on the columns set.</summary>
    public sealed class UpdateFromRule : RewriteRule
    {
        public override void Apply(TokenList t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("UPDATE")) continue;
                int target = t.Next(i), set = t.Next(target);
                if (!t.Is(set, "SET")) continue;
                int end = t.ScopeEnd(set), from = -1, depth = 0;
                for (int j = set; j < end; j++)
                {
                    if (t[j].Is("(")) depth++;
                    else if (t[j].Is(")")) depth--;
                    else if (depth == 0 && t[j].Is("FROM")) { from = j; break; }
                    else if (depth == 0 && t[j].Is("WHERE")) break;
                }
                if (from < 0) continue;
                var f = FromClause.Read(t, from);
                if (f == null || !(Same(f.FirstAlias, t[target].Text) || Same(f.FirstTable, t[target].Text))) continue;
                // The assignments, with "alias." taken off each column set.
                var sets = new TokenList();
                sets.AddRange(t.GetRange(t.Next(set), from - t.Next(set)));
                depth = 0;
                bool start = true;
                for (int j = 0; j < sets.Count; j++)
                {
                    if (sets[j].Is("(")) depth++;
                    else if (sets[j].Is(")")) depth--;
                    else if (depth == 0 && sets[j].Is(",")) { start = true; continue; }
                    if (start && sets.IsCode(j))
                    {
                        start = false;
                        int dot = sets.Next(j);
                        if (sets[j].Kind == TokenKind.Word && sets.Is(dot, ".")) sets.RemoveRange(j, sets.Next(dot) - j);
                    }
                }
                string sql = "UPDATE " + f.First + " SET " + sets.ToString().Trim()
                           + (f.Others.Count > 0 ? " FROM " + string.Join(", ", f.Others) : "") + f.WhereText();
                t.Replace(i, f.End, sql);
            }
        }

        static bool Same(string a, string b) => string.Equals(a, b, System.StringComparison.OrdinalIgnoreCase);
    }
}
