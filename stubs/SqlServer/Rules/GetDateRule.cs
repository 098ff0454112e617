// Stand-in for Microsoft SQL Server: GETDATE().
namespace SqlServer.Rules
{
    /// <summary>GETDATE(): the server's local date and time, to the millisecond.</summary>
    public sealed class GetDateRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp LANGUAGE sql VOLATILE AS $$ SELECT clock_timestamp()::timestamp(3) $$;";
    }
}
