-- Stand-in for ADODB on PostgreSQL: the SQL Server built-ins the program's T-SQL calls that
-- PostgreSQL lacks (the ADODB stand-in rewrites the rest). Safe to run more than once.
CREATE OR REPLACE FUNCTION public.getdate() RETURNS timestamp
    LANGUAGE sql STABLE AS 'SELECT localtimestamp(3)';
CREATE OR REPLACE FUNCTION public.year(timestamp) RETURNS integer
    LANGUAGE sql IMMUTABLE AS 'SELECT extract(year FROM $1)::integer';
CREATE OR REPLACE FUNCTION public.month(timestamp) RETURNS integer
    LANGUAGE sql IMMUTABLE AS 'SELECT extract(month FROM $1)::integer';
-- LEN leaves out trailing blanks.
CREATE OR REPLACE FUNCTION public.len(text) RETURNS integer
    LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1))';
-- 'a' + 'b' joins strings.
DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+'
                   AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) THEN
        CREATE OPERATOR public.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
    END IF;
END $$;
