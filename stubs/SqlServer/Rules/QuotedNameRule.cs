// Stand-in for Microsoft SQL Server: [name] and "name" become names as PostgreSQL folds them.
using System.Text.RegularExpressions;

namespace SqlServer.Rules
{
    /// <summary>[NAME] → NAME (a plain name, folded to lower case by PostgreSQL like the unquoted schema);
    /// [a name] → "a name" in lower case.</summary>
    public sealed class QuotedNameRule : RewriteRule
    {
        static readonly Regex Plain = new Regex(@"^[\p{L}_][\p{L}\p{N}_]*$");

        public override void Apply(TokenList t)
        {
            foreach (var tok in t)
            {
                if (tok.Kind != TokenKind.QuotedName) continue;
                string name = tok.Text.Substring(1, tok.Text.Length - 2);
                name = tok.Text[0] == '[' ? name.Replace("]]", "]") : name.Replace("\"\"", "\"");
                if (Plain.IsMatch(name)) { tok.Kind = TokenKind.Word; tok.Text = name; }
                else tok.Text = "\"" + name.ToLowerInvariant().Replace("\"", "\"\"") + "\"";
            }
        }
    }
}
