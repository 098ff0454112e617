// Stand-in for Microsoft SQL Server: DELETE t WHERE ... and DELETE alias FROM t AS alias JOIN ... .
namespace SqlServer.Rules
{
    /// <summary>DELETE t WHERE w → DELETE FROM t WHERE w; DELETE a FROM t AS a INNER JOIN x ON c WHERE w →
    /// DELETE FROM t AS a USING x WHERE (c) AND (w).</summary>
    public sealed class DeleteJoinRule : RewriteRule
    {
        public override void Apply(TokenList t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("DELETE")) continue;
                int target = t.Next(i);
                if (target >= t.Count || t[target].Kind != TokenKind.Word || t[target].Is("FROM")) continue;
                int from = t.Next(target);
                if (!t.Is(from, "FROM")) { t.Insert(target, "FROM "); continue; }
                var f = FromClause.Read(t, from);
                if (f == null || !(Same(f.FirstAlias, t[target].Text) || Same(f.FirstTable, t[target].Text))) continue;
                string sql = "DELETE FROM " + f.First + (f.Others.Count > 0 ? " USING " + string.Join(", ", f.Others) : "") + f.WhereText();
                t.Replace(i, f.End, sql);
            }
        }

        static bool Same(string a, string b) => string.Equals(a, b, System.StringComparison.OrdinalIgnoreCase);
    }
}
