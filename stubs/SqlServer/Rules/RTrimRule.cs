// Stand-in for Microsoft SQL Server: RTRIM(n) on a number.
namespace SqlServer.Rules
{
    /// <summary>RTRIM(n) on a number: SQL Server makes the number text, and a number again where it is compared with
    /// one (RTRIM(DATA_NO) &lt;&gt; 0); PostgreSQL has rtrim for text only, so rtrim(numeric) gives the number.</summary>
    public sealed class RTrimRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION rtrim(x numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS $$ SELECT x $$;";
    }
}
