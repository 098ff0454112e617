// Stand-in for Microsoft SQL Server: SPACE(n).
namespace SqlServer.Rules
{
    /// <summary>SPACE(n): n blanks.</summary>
    public sealed class SpaceRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION space(n int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT repeat(' ', n) $$;";
    }
}
