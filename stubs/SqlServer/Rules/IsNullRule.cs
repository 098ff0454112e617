// Stand-in for Microsoft SQL Server: ISNULL(a, b).
namespace SqlServer.Rules
{
    /// <summary>ISNULL(a, b) → COALESCE(a, b) (ISNULL is a keyword of PostgreSQL).</summary>
    public sealed class IsNullRule : RewriteRule
    {
        public override void Apply(TokenList t)
        {
            for (int i = 0; i < t.Count; i++)
                if (t[i].Is("ISNULL") && t.Is(t.Next(i), "(")) t[i].Text = "COALESCE";
        }
    }
}
