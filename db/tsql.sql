-- T-SQL functions and operators for the SQL Server stand-in (stubs/SqlServer), so the program's
-- SQL runs on PostgreSQL as written. Loaded after schema.sql; safe to run again.
-- The stand-in quotes the bare unit words, so datediff(day, a, b) arrives as datediff('day', a, b).

-- 'a' + 'b' on strings
DROP OPERATOR IF EXISTS public.+ (text, text);
CREATE OPERATOR public.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);

-- Number of unit boundaries crossed from a to b, as SQL Server counts them.
CREATE OR REPLACE FUNCTION public.datediff(unit text, a timestamp, b timestamp) RETURNS integer
LANGUAGE plpgsql IMMUTABLE AS $$
BEGIN
  CASE lower(unit)
  WHEN 'year', 'yy', 'yyyy' THEN
    RETURN extract(year FROM b) - extract(year FROM a);
  WHEN 'quarter', 'qq', 'q' THEN
    RETURN (extract(year FROM b) * 4 + extract(quarter FROM b)) - (extract(year FROM a) * 4 + extract(quarter FROM a));
  WHEN 'month', 'mm', 'm' THEN
    RETURN (extract(year FROM b) * 12 + extract(month FROM b)) - (extract(year FROM a) * 12 + extract(month FROM a));
  WHEN 'day', 'dd', 'd', 'dayofyear', 'dy', 'y' THEN
    RETURN b::date - a::date;
  WHEN 'week', 'wk', 'ww' THEN
    RETURN ((b::date - extract(dow FROM b)::int) - (a::date - extract(dow FROM a)::int)) / 7;
  WHEN 'hour', 'hh' THEN
    RETURN (extract(epoch FROM date_trunc('hour', b) - date_trunc('hour', a)) / 3600)::int;
  WHEN 'minute', 'mi', 'n' THEN
    RETURN (extract(epoch FROM date_trunc('minute', b) - date_trunc('minute', a)) / 60)::int;
  WHEN 'second', 'ss', 's' THEN
    RETURN extract(epoch FROM date_trunc('second', b) - date_trunc('second', a))::int;
  ELSE
    RAISE EXCEPTION 'datediff: unknown datepart %', unit;
  END CASE;
END $$;

-- x moved by n units
CREATE OR REPLACE FUNCTION public.dateadd(unit text, n double precision, x timestamp) RETURNS timestamp
LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE k integer := trunc(n);
BEGIN
  CASE lower(unit)
  WHEN 'year', 'yy', 'yyyy' THEN RETURN x + make_interval(years => k);
  WHEN 'quarter', 'qq', 'q' THEN RETURN x + make_interval(months => 3 * k);
  WHEN 'month', 'mm', 'm' THEN RETURN x + make_interval(months => k);
  WHEN 'day', 'dd', 'd', 'dayofyear', 'dy', 'y', 'weekday', 'dw', 'w' THEN RETURN x + make_interval(days => k);
  WHEN 'week', 'wk', 'ww' THEN RETURN x + make_interval(weeks => k);
  WHEN 'hour', 'hh' THEN RETURN x + make_interval(hours => k);
  WHEN 'minute', 'mi', 'n' THEN RETURN x + make_interval(mins => k);
  WHEN 'second', 'ss', 's' THEN RETURN x + make_interval(secs => k);
  ELSE RAISE EXCEPTION 'dateadd: unknown datepart %', unit;
  END CASE;
END $$;

CREATE OR REPLACE FUNCTION public.getdate() RETURNS timestamp
LANGUAGE sql STABLE AS $$ SELECT localtimestamp $$;

CREATE OR REPLACE FUNCTION public.isnull(a anycompatible, b anycompatible) RETURNS anycompatible
LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;

-- length without trailing blanks
CREATE OR REPLACE FUNCTION public.len(s text) RETURNS integer
LANGUAGE sql IMMUTABLE AS $$ SELECT length(rtrim(s)) $$;

-- last identity/serial value made on this connection; NULL before the first one
CREATE OR REPLACE FUNCTION public.scope_identity() RETURNS numeric
LANGUAGE plpgsql VOLATILE AS $$
BEGIN
  RETURN lastval();
EXCEPTION WHEN object_not_in_prerequisite_state THEN
  RETURN NULL;
END $$;

-- the server's date and time moved by n hours (the program passes its gTimeOffset)
CREATE SCHEMA IF NOT EXISTS dbo;
CREATE OR REPLACE FUNCTION dbo.offsetdate(n numeric) RETURNS timestamp
LANGUAGE sql STABLE AS $$ SELECT localtimestamp + n * interval '1 hour' $$;
