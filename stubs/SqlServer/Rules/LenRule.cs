// Stand-in for Microsoft SQL Server: LEN(s).
namespace SqlServer.Rules
{
    /// <summary>LEN(s): the length without trailing blanks, as a PostgreSQL function.</summary>
    public sealed class LenRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION len(s text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT length(rtrim(s, ' ')) $$;";
    }
}
