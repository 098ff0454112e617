// Stand-in for Microsoft SQL Server: ROUND(x, n [, truncate]).
namespace SqlServer.Rules
{
    /// <summary>ROUND(x, n) on a float (PostgreSQL has it for numeric only) and ROUND(x, n, f): f other than 0
    /// cuts the digits off instead of rounding.</summary>
    public sealed class RoundRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION round(x double precision, n int) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$
SELECT round(x::numeric, n)::double precision $$;
CREATE OR REPLACE FUNCTION round(x numeric, n int, f int) RETURNS numeric LANGUAGE sql IMMUTABLE AS $$
SELECT CASE WHEN f = 0 THEN round(x, n) ELSE trunc(x, n) END $$;
CREATE OR REPLACE FUNCTION round(x double precision, n int, f int) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$
SELECT round(x::numeric, n, f)::double precision $$;";
    }
}
