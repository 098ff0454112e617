// Stand-in for Microsoft SQL Server: + on strings.
namespace SqlServer.Rules
{
    /// <summary>a + b on text joins the strings: a PostgreSQL operator + (text, text). PostgreSQL picks it only where
    /// an operand is text (a literal with a number picks the number's +, as SQL Server converts to the number).</summary>
    public sealed class StringPlusRule : RewriteRule
    {
        public override string SupportSql => @"
DROP OPERATOR IF EXISTS + (text, text);
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);";
    }
}
