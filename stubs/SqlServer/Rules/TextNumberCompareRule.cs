// Stand-in for Microsoft SQL Server: a text compared with a number.
namespace SqlServer.Rules
{
    /// <summary>SQL Server compares a text with a number as numbers, the text made a number (a blank one 0), as
    /// CLS_D06_Jyu.GetJyuZaikoLst compares the company code with the number it parses from it (KAISYA_CD = 1);
    /// PostgreSQL has no such operators. =, &lt;&gt;, &lt;, &lt;=, &gt;, &gt;= between text and numeric do it. A text compared with a
    /// quoted literal stays a text comparison (PostgreSQL takes the literal as a text first).</summary>
    public sealed class TextNumberCompareRule : RewriteRule
    {
        public override string SupportSql => @"
CREATE OR REPLACE FUNCTION tsql_text_num(s text) RETURNS numeric LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN btrim(s) = '' THEN 0 ELSE btrim(s)::numeric END $$;
CREATE OR REPLACE FUNCTION tsql_tn_eq(a text, b numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT tsql_text_num(a) = b $$;
CREATE OR REPLACE FUNCTION tsql_nt_eq(a numeric, b text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a = tsql_text_num(b) $$;
CREATE OR REPLACE FUNCTION tsql_tn_ne(a text, b numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT tsql_text_num(a) <> b $$;
CREATE OR REPLACE FUNCTION tsql_nt_ne(a numeric, b text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a <> tsql_text_num(b) $$;
CREATE OR REPLACE FUNCTION tsql_tn_lt(a text, b numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT tsql_text_num(a) < b $$;
CREATE OR REPLACE FUNCTION tsql_nt_lt(a numeric, b text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a < tsql_text_num(b) $$;
CREATE OR REPLACE FUNCTION tsql_tn_le(a text, b numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT tsql_text_num(a) <= b $$;
CREATE OR REPLACE FUNCTION tsql_nt_le(a numeric, b text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a <= tsql_text_num(b) $$;
CREATE OR REPLACE FUNCTION tsql_tn_gt(a text, b numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT tsql_text_num(a) > b $$;
CREATE OR REPLACE FUNCTION tsql_nt_gt(a numeric, b text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a > tsql_text_num(b) $$;
CREATE OR REPLACE FUNCTION tsql_tn_ge(a text, b numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT tsql_text_num(a) >= b $$;
CREATE OR REPLACE FUNCTION tsql_nt_ge(a numeric, b text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a >= tsql_text_num(b) $$;
DO $$ BEGIN CREATE OPERATOR = (LEFTARG = text, RIGHTARG = numeric, FUNCTION = tsql_tn_eq); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR = (LEFTARG = numeric, RIGHTARG = text, FUNCTION = tsql_nt_eq); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR <> (LEFTARG = text, RIGHTARG = numeric, FUNCTION = tsql_tn_ne); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR <> (LEFTARG = numeric, RIGHTARG = text, FUNCTION = tsql_nt_ne); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR < (LEFTARG = text, RIGHTARG = numeric, FUNCTION = tsql_tn_lt); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR < (LEFTARG = numeric, RIGHTARG = text, FUNCTION = tsql_nt_lt); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR <= (LEFTARG = text, RIGHTARG = numeric, FUNCTION = tsql_tn_le); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR <= (LEFTARG = numeric, RIGHTARG = text, FUNCTION = tsql_nt_le); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR > (LEFTARG = text, RIGHTARG = numeric, FUNCTION = tsql_tn_gt); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR > (LEFTARG = numeric, RIGHTARG = text, FUNCTION = tsql_nt_gt); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR >= (LEFTARG = text, RIGHTARG = numeric, FUNCTION = tsql_tn_ge); EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR >= (LEFTARG = numeric, RIGHTARG = text, FUNCTION = tsql_nt_ge); EXCEPTION WHEN duplicate_function THEN NULL; END $$;";
    }
}
