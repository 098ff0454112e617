// Stand-in for Microsoft SQL Server: blanks other than the ASCII ones between words.
namespace SqlServer.Rules
{
    /// <summary>A full-width space (U+3000) or other Unicode blank between words → ' ' (SQL Server reads it as a
    /// blank; PostgreSQL would take it into the word before it).</summary>
    public sealed class WideSpaceRule : RewriteRule
    {
        public override void Apply(TokenList t)
        {
            foreach (var tok in t)
                if (tok.Kind == TokenKind.Space)
                    foreach (char c in tok.Text)
                        if (c > '\u007f') { tok.Text = " "; break; }
        }
    }
}
