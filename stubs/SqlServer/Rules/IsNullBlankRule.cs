// Stand-in for Microsoft SQL Server: ISNULL(n, '') on a number.
namespace SqlServer.Rules
{
    /// <summary>ISNULL(n, '') on a number: SQL Server makes the blank default a number, 0, as the slip classes read
    /// a missing product kind (ISNULL(HS.HIN_SYU_BNR, '')); PostgreSQL refuses '' as a number. ISNULL(a, '') (or
    /// spaces) becomes tsql_isnull_blank(a, ''), which gives a where it is not null, else 0 for a number and the blank
    /// for a text.</summary>
    public sealed class IsNullBlankRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION tsql_isnull_blank(x anyelement, b text) RETURNS anyelement LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE r x%TYPE;
BEGIN
    IF x IS NOT NULL THEN RETURN x; END IF;
    IF pg_typeof(x) IN ('integer'::regtype, 'smallint'::regtype, 'bigint'::regtype, 'numeric'::regtype, 'real'::regtype, 'double precision'::regtype) THEN
        r := 0;
    ELSE
        r := b;
    END IF;
    RETURN r;
END $$;";

        public override void Apply(TokenList t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("ISNULL") || !t.Is(t.Next(i), "(")) continue;
                int open = t.Next(i);
                var args = t.Args(open, t.CloseOf(open));
                if (args.Count != 2) continue;
                int tok = t.IsCode(args[1].From) ? args[1].From : t.Next(args[1].From);
                if (tok >= args[1].To || t.Next(tok) < args[1].To || t[tok].Kind != TokenKind.String || !t[tok].Text.StartsWith("'")) continue;
                if (t[tok].Text.Substring(1, t[tok].Text.Length - 2).Trim(' ').Length == 0) t[i].Text = "tsql_isnull_blank";
            }
        }
    }
}
