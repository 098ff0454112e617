// Stand-in for Microsoft SQL Server: N'...' literals.
namespace SqlServer.Rules
{
    /// <summary>N'text' → 'text' (PostgreSQL's text is Unicode already; its N'' would make a char(n) value).</summary>
    public sealed class NationalStringRule : RewriteRule
    {
        public override void Apply(TokenList t)
        {
            foreach (var tok in t)
                if (tok.Kind == TokenKind.String && tok.Text[0] != '\'') tok.Text = tok.Text.Substring(1);
        }
    }
}
