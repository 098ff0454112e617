// Stand-in for Microsoft SQL Server: SELECT TOP n.
namespace SqlServer.Rules
{
    /// <summary>SELECT [DISTINCT] TOP n ... → SELECT [DISTINCT] ... LIMIT n, the LIMIT at the end of that query
    /// (before the ")" that closes a subquery).</summary>
    public sealed class TopRule : RewriteRule
    {
        public override void Apply(TokenList t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("SELECT")) continue;
                int top = t.Next(i);
                if (t.Is(top, "DISTINCT") || t.Is(top, "ALL")) top = t.Next(top);
                if (!t.Is(top, "TOP")) continue;
                int n = t.Next(top), end;
                string count;
                if (t.Is(n, "(")) { end = t.CloseOf(n); count = t.Text(n, end + 1); }
                else { end = n; count = t[n].Text; }
                int after = t.Next(end);
                if (t.Is(after, "PERCENT")) end = after;
                t.RemoveRange(top, end + 1 - top);
                int scope = t.ScopeEnd(i + 1);
                t.Insert(scope, " LIMIT " + count + " ");
            }
        }
    }
}
