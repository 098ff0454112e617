// Stand-in for Microsoft SQL Server: DATEADD, DATEDIFF, DATEPART.
namespace SqlServer.Rules
{
    /// <summary>DATEADD(part, n, d), DATEDIFF(part, a, b), DATEPART(part, d): the part (MONTH, dd, ...) becomes a
    /// string, and PostgreSQL functions of those names do SQL Server's arithmetic (DATEDIFF counts the part's
    /// boundaries crossed). A date as text is read as a timestamp.</summary>
    public sealed class DatePartRule : RewriteRule
    {
        /// <summary>
        /// Weekday and week are fixed to weeks that begin on Sunday (Sunday is weekday 1), while
        /// SQL Server follows SET DATEFIRST. A part not in tsql_datepart_unit, such as w, mcs or
        /// ns, gives NULL in datepart and counts days in dateadd and datediff. SQL Server reads w
        /// as weekday, has mcs and ns as units, and rejects unknown parts.
        /// </summary>
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION tsql_datepart_unit(part text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
SELECT CASE lower(part)
  WHEN 'year' THEN 'year' WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year'
  WHEN 'quarter' THEN 'quarter' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter'
  WHEN 'month' THEN 'month' WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month'
  WHEN 'dayofyear' THEN 'doy' WHEN 'dy' THEN 'doy' WHEN 'y' THEN 'doy'
  WHEN 'day' THEN 'day' WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day'
  WHEN 'week' THEN 'week' WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week'
  WHEN 'weekday' THEN 'dow' WHEN 'dw' THEN 'dow'
  WHEN 'hour' THEN 'hour' WHEN 'hh' THEN 'hour'
  WHEN 'minute' THEN 'minute' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute'
  WHEN 'second' THEN 'second' WHEN 'ss' THEN 'second' WHEN 's' THEN 'second'
  WHEN 'millisecond' THEN 'millisecond' WHEN 'ms' THEN 'millisecond' END $$;
CREATE OR REPLACE FUNCTION dateadd(part text, n numeric, d timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$
SELECT d + trunc(n)::int * CASE tsql_datepart_unit(part)
  WHEN 'year' THEN interval '1 year' WHEN 'quarter' THEN interval '3 months' WHEN 'month' THEN interval '1 month'
  WHEN 'week' THEN interval '7 days' WHEN 'hour' THEN interval '1 hour' WHEN 'minute' THEN interval '1 minute'
  WHEN 'second' THEN interval '1 second' WHEN 'millisecond' THEN interval '1 millisecond' ELSE interval '1 day' END $$;
CREATE OR REPLACE FUNCTION dateadd(part text, n numeric, d text) RETURNS timestamp LANGUAGE sql STABLE AS $$
SELECT dateadd(part, n, d::timestamp) $$;
CREATE OR REPLACE FUNCTION datediff(part text, a timestamp, b timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
SELECT CASE tsql_datepart_unit(part)
  WHEN 'year' THEN (extract(year FROM b) - extract(year FROM a))::int
  WHEN 'quarter' THEN ((extract(year FROM b) * 4 + extract(quarter FROM b)) - (extract(year FROM a) * 4 + extract(quarter FROM a)))::int
  WHEN 'month' THEN ((extract(year FROM b) * 12 + extract(month FROM b)) - (extract(year FROM a) * 12 + extract(month FROM a)))::int
  WHEN 'week' THEN (((b::date - extract(dow FROM b)::int) - (a::date - extract(dow FROM a)::int)) / 7)::int
  WHEN 'hour' THEN (extract(epoch FROM date_trunc('hour', b) - date_trunc('hour', a)) / 3600)::int
  WHEN 'minute' THEN (extract(epoch FROM date_trunc('minute', b) - date_trunc('minute', a)) / 60)::int
  WHEN 'second' THEN extract(epoch FROM date_trunc('second', b) - date_trunc('second', a))::int
  WHEN 'millisecond' THEN (extract(epoch FROM date_trunc('milliseconds', b) - date_trunc('milliseconds', a)) * 1000)::int
  ELSE (b::date - a::date) END $$;
CREATE OR REPLACE FUNCTION datediff(part text, a text, b text) RETURNS int LANGUAGE sql STABLE AS $$
SELECT datediff(part, a::timestamp, b::timestamp) $$;
CREATE OR REPLACE FUNCTION datediff(part text, a timestamp, b text) RETURNS int LANGUAGE sql STABLE AS $$
SELECT datediff(part, a, b::timestamp) $$;
CREATE OR REPLACE FUNCTION datediff(part text, a text, b timestamp) RETURNS int LANGUAGE sql STABLE AS $$
SELECT datediff(part, a::timestamp, b) $$;
CREATE OR REPLACE FUNCTION datepart(part text, d timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
SELECT CASE tsql_datepart_unit(part) WHEN 'dow' THEN extract(dow FROM d)::int + 1
  WHEN 'millisecond' THEN (extract(milliseconds FROM d)::int % 1000)
  WHEN 'week' THEN ((extract(doy FROM d)::int + extract(dow FROM date_trunc('year', d))::int - 1) / 7 + 1)
  ELSE floor(date_part(tsql_datepart_unit(part), d))::int END $$;
CREATE OR REPLACE FUNCTION datepart(part text, d text) RETURNS int LANGUAGE sql STABLE AS $$
SELECT datepart(part, d::timestamp) $$;";

        public override void Apply(TokenList t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!(t[i].Is("DATEADD") || t[i].Is("DATEDIFF") || t[i].Is("DATEPART")) || !t.Is(t.Next(i), "(")) continue;
                int part = t.Next(t.Next(i));
                if (part < t.Count && t[part].Kind == TokenKind.Word)
                {
                    t[part].Kind = TokenKind.String;
                    t[part].Text = "'" + t[part].Text.ToLowerInvariant() + "'";
                }
            }
        }
    }
}
