// Stand-in for Microsoft SQL Server: CHARINDEX(find, s [, start]).
namespace SqlServer.Rules
{
    /// <summary>CHARINDEX(find, s [, start]): the 1-based place of find in s from start, 0 when absent.</summary>
    public sealed class CharIndexRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION charindex(f text, s text, start int) RETURNS int LANGUAGE sql IMMUTABLE AS $$
SELECT CASE WHEN strpos(substr(s, greatest(start, 1)), f) = 0 THEN 0
            ELSE strpos(substr(s, greatest(start, 1)), f) + greatest(start, 1) - 1 END $$;
CREATE OR REPLACE FUNCTION charindex(f text, s text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT strpos(s, f) $$;";
    }
}
