' Stand-in for SQL Server (not the real product): what the SQL Server stand-in sets up in PostgreSQL.
' citext for SQL Server's case-insensitive text, boolean (with an implicit cast from int) for bit, the T-SQL functions PostgreSQL lacks
' (GETDATE, DATEADD, DATEDIFF, DATEPART, CHARINDEX, LEN, STUFF, OBJECT_ID, CONVERT styles ...), "+" on text,
' the catalog views (sysobjects, syscolumns, sysdatabases, sys.objects ...) and each database's own objects.
Public Module ModPg_Setup
    ''' <summary>
    ''' Some of these functions differ from SQL Server's. STR cuts a number too long for its width,
    ''' because lpad keeps its left part, where SQL Server gives asterisks. REPLICATE and SPACE give
    ''' an empty string for a negative count, where SQL Server gives NULL. ISNUMERIC accepts only
    ''' plain decimal or exponent notation, so '$' gives 0 here and 1 in SQL Server. DATEPART
    ''' weekday always counts Sunday as 1, whatever SET DATEFIRST says. SERVERPROPERTY, USER_NAME
    ''' and SUSER_SNAME give fixed values.
    ''' </summary>
    Public Const Setup_Sql As String = "CREATE EXTENSION IF NOT EXISTS citext SCHEMA public;
CREATE TABLE IF NOT EXISTS public.tsql_databases (id serial, name citext PRIMARY KEY, created timestamp(3) DEFAULT localtimestamp);
CREATE TABLE IF NOT EXISTS public.tsql_names (lname text PRIMARY KEY, spelling text);
CREATE OR REPLACE VIEW public.sysdatabases AS SELECT name, id::smallint AS dbid, name AS filename, created AS crdate, 0 AS status FROM public.tsql_databases;

CREATE OR REPLACE FUNCTION public.tsql_create_database_objects(s text) RETURNS void LANGUAGE plpgsql AS $f$
BEGIN
  EXECUTE format('CREATE SCHEMA IF NOT EXISTS %I', s);
  EXECUTE format('CREATE TABLE IF NOT EXISTS %I.tsql_modules (id serial, name citext PRIMARY KEY, kind text, definition text, created timestamp(3) DEFAULT localtimestamp, modified timestamp(3) DEFAULT localtimestamp)', s);
  EXECUTE format($v$CREATE OR REPLACE VIEW %I.sysobjects AS
    SELECT coalesce(n.spelling, c.relname::text)::citext AS name, c.oid::int AS id, (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext AS xtype,
      (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext AS type, 1 AS uid, 0 AS parent_obj, localtimestamp(3) AS crdate
    FROM pg_class c LEFT JOIN public.tsql_names n ON n.lname = c.relname::text
    WHERE c.relnamespace = %L::regnamespace AND c.relkind IN ('r','v','p')
      AND c.relname NOT IN ('tsql_modules','tsql_names_copy','sysobjects','syscolumns','sysdatabases','sysprocesses','sysfiles')
    UNION ALL SELECT m.name, 1000000000 + m.id, m.kind::citext, m.kind::citext, 1, 0, m.created FROM %I.tsql_modules m$v$, s, s, s);
  EXECUTE format('DROP VIEW IF EXISTS %I.syscolumns', s);
  EXECUTE format($v$CREATE OR REPLACE VIEW %I.syscolumns AS
    SELECT coalesce(n.spelling, a.attname::text)::citext AS name, a.attrelid::int AS id, a.attnum::int AS colid,
      (CASE WHEN a.atttypmod > 4 THEN a.atttypmod - 4 ELSE a.attlen END)::int AS length, format_type(a.atttypid, a.atttypmod)::citext AS type_name, (a.attidentity <> '')::int AS is_identity
    FROM pg_attribute a JOIN pg_class c ON c.oid = a.attrelid LEFT JOIN public.tsql_names n ON n.lname = a.attname::text
    WHERE c.relnamespace = %L::regnamespace AND a.attnum > 0 AND NOT a.attisdropped$v$, s, s);
  EXECUTE format('CREATE OR REPLACE VIEW %I.sysdatabases AS SELECT * FROM public.sysdatabases', s);
  EXECUTE format('CREATE OR REPLACE VIEW %I.sysprocesses AS SELECT * FROM public.tsql_sysprocesses', s);
  EXECUTE format($v$CREATE OR REPLACE VIEW %I.sysfiles AS SELECT (coalesce(sum(pg_total_relation_size(c.oid)), 0) / 8192)::int AS size,
    1 AS groupid, 1 AS fileid, %L::citext AS name, %L::citext AS filename FROM pg_class c WHERE c.relnamespace = %L::regnamespace AND c.relkind = 'r'$v$, s, s, s || '.mdf', s);
END $f$;

CREATE OR REPLACE FUNCTION public.getdate() RETURNS timestamp LANGUAGE sql VOLATILE AS $$ SELECT clock_timestamp()::timestamp(3) $$;
CREATE OR REPLACE FUNCTION public.getutcdate() RETURNS timestamp LANGUAGE sql VOLATILE AS $$ SELECT (clock_timestamp() AT TIME ZONE 'UTC')::timestamp(3) $$;
CREATE OR REPLACE FUNCTION public.sysdatetime() RETURNS timestamp LANGUAGE sql VOLATILE AS $$ SELECT clock_timestamp()::timestamp $$;
CREATE OR REPLACE FUNCTION public.newid() RETURNS uuid LANGUAGE sql VOLATILE AS $$ SELECT gen_random_uuid() $$;
CREATE OR REPLACE FUNCTION public.len(text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT length(rtrim($1)) $$;
CREATE OR REPLACE FUNCTION public.len(numeric) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT length($1::text) $$;
CREATE OR REPLACE FUNCTION public.datalength(text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT octet_length($1) $$;
CREATE OR REPLACE FUNCTION public.datalength(bytea) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT octet_length($1) $$;
CREATE OR REPLACE FUNCTION public.charindex(text, text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT strpos(lower($2), lower($1)) $$;
CREATE OR REPLACE FUNCTION public.charindex(text, text, int) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN strpos(lower(substr($2, greatest($3, 1))), lower($1)) = 0 THEN 0 ELSE strpos(lower(substr($2, greatest($3, 1))), lower($1)) + greatest($3, 1) - 1 END $$;
CREATE OR REPLACE FUNCTION public.stuff(text, int, int, text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN $1 IS NULL OR $2 < 1 OR $2 > length($1) THEN NULL ELSE overlay($1 placing coalesce($4, '') from $2 for $3) END $$;
CREATE OR REPLACE FUNCTION public.replicate(text, int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT repeat($1, greatest($2, 0)) $$;
CREATE OR REPLACE FUNCTION public.space(int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT repeat(' ', greatest($1, 0)) $$;
CREATE OR REPLACE FUNCTION public.str(numeric, int DEFAULT 10, int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT lpad(round($1, $3)::text, $2) $$;
CREATE OR REPLACE FUNCTION public.isnumeric(text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN $1 ~ '^\s*[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?\s*$' THEN 1 ELSE 0 END $$;
CREATE OR REPLACE FUNCTION public.isnumeric(numeric) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT 1 $$;
CREATE OR REPLACE FUNCTION public.isdate(text) RETURNS int LANGUAGE plpgsql IMMUTABLE AS $$ BEGIN PERFORM $1::timestamp; RETURN 1; EXCEPTION WHEN others THEN RETURN 0; END $$;
CREATE OR REPLACE FUNCTION public.year(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT extract(year from $1)::int $$;
CREATE OR REPLACE FUNCTION public.month(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT extract(month from $1)::int $$;
CREATE OR REPLACE FUNCTION public.day(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT extract(day from $1)::int $$;
CREATE OR REPLACE FUNCTION public.eomonth(timestamp) RETURNS date LANGUAGE sql IMMUTABLE AS $$ SELECT (date_trunc('month', $1) + interval '1 month - 1 day')::date $$;
CREATE OR REPLACE FUNCTION public.square(double precision) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT $1 * $1 $$;
CREATE OR REPLACE FUNCTION public.round(double precision, int) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT round($1::numeric, $2)::double precision $$;
CREATE OR REPLACE FUNCTION public.round(numeric, int, int) RETURNS numeric LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN $3 <> 0 THEN trunc($1, $2) ELSE round($1, $2) END $$;
CREATE OR REPLACE FUNCTION public.user_name() RETURNS text LANGUAGE sql STABLE AS $$ SELECT 'dbo'::text $$;
CREATE OR REPLACE FUNCTION public.suser_sname() RETURNS text LANGUAGE sql STABLE AS $$ SELECT 'sa'::text $$;
CREATE OR REPLACE FUNCTION public.suser_name() RETURNS text LANGUAGE sql STABLE AS $$ SELECT 'sa'::text $$;
CREATE OR REPLACE FUNCTION public.host_name() RETURNS text LANGUAGE sql STABLE AS $$ SELECT split_part(current_setting('application_name'), '|', 2) $$;
CREATE OR REPLACE FUNCTION public.app_name() RETURNS text LANGUAGE sql STABLE AS $$ SELECT split_part(current_setting('application_name'), '|', 3) $$;

CREATE OR REPLACE FUNCTION public.tsql_unit(text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT CASE lower($1)
  WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter' WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month'
  WHEN 'dy' THEN 'dayofyear' WHEN 'y' THEN 'dayofyear' WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week'
  WHEN 'dw' THEN 'weekday' WHEN 'w' THEN 'weekday' WHEN 'hh' THEN 'hour' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute'
  WHEN 'ss' THEN 'second' WHEN 's' THEN 'second' WHEN 'ms' THEN 'millisecond' ELSE lower($1) END $$;
CREATE OR REPLACE FUNCTION public.dateadd(text, numeric, timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ SELECT CASE public.tsql_unit($1)
  WHEN 'year' THEN $3 + make_interval(years => trunc($2)::int) WHEN 'quarter' THEN $3 + make_interval(months => 3 * trunc($2)::int)
  WHEN 'month' THEN $3 + make_interval(months => trunc($2)::int) WHEN 'week' THEN $3 + make_interval(days => 7 * trunc($2)::int)
  WHEN 'hour' THEN $3 + make_interval(hours => trunc($2)::int) WHEN 'minute' THEN $3 + make_interval(mins => trunc($2)::int)
  WHEN 'second' THEN $3 + make_interval(secs => trunc($2)) WHEN 'millisecond' THEN $3 + make_interval(secs => trunc($2) / 1000)
  ELSE $3 + make_interval(days => trunc($2)::int) END $$;
CREATE OR REPLACE FUNCTION public.datediff(text, timestamp, timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT CASE public.tsql_unit($1)
  WHEN 'year' THEN (extract(year from $3) - extract(year from $2))::int
  WHEN 'quarter' THEN ((extract(year from $3) * 4 + extract(quarter from $3)) - (extract(year from $2) * 4 + extract(quarter from $2)))::int
  WHEN 'month' THEN ((extract(year from $3) * 12 + extract(month from $3)) - (extract(year from $2) * 12 + extract(month from $2)))::int
  WHEN 'week' THEN ((date_trunc('week', $3 + interval '1 day')::date - date_trunc('week', $2 + interval '1 day')::date) / 7)::int
  WHEN 'hour' THEN floor((extract(epoch from date_trunc('hour', $3)) - extract(epoch from date_trunc('hour', $2))) / 3600)::int
  WHEN 'minute' THEN floor((extract(epoch from date_trunc('minute', $3)) - extract(epoch from date_trunc('minute', $2))) / 60)::int
  WHEN 'second' THEN floor(extract(epoch from date_trunc('second', $3)) - extract(epoch from date_trunc('second', $2)))::int
  WHEN 'millisecond' THEN floor((extract(epoch from $3) - extract(epoch from $2)) * 1000)::int
  ELSE ($3::date - $2::date) END $$;
-- A whole number as a date is that many days after 1900-01-01 (dateadd(d, datediff(d, 0, getdate()), 0)).
CREATE OR REPLACE FUNCTION public.datediff(text, int, timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT public.datediff($1, timestamp '1900-01-01' + make_interval(days => $2), $3) $$;
CREATE OR REPLACE FUNCTION public.datediff(text, timestamp, int) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT public.datediff($1, $2, timestamp '1900-01-01' + make_interval(days => $3)) $$;
CREATE OR REPLACE FUNCTION public.dateadd(text, numeric, int) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ SELECT public.dateadd($1, $2, timestamp '1900-01-01' + make_interval(days => $3)) $$;
CREATE OR REPLACE FUNCTION public.datepart(text, timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT (CASE public.tsql_unit($1)
  WHEN 'year' THEN extract(year from $2) WHEN 'quarter' THEN extract(quarter from $2) WHEN 'month' THEN extract(month from $2)
  WHEN 'dayofyear' THEN extract(doy from $2) WHEN 'week' THEN floor((extract(doy from $2) + extract(dow from date_trunc('year', $2)) - 1) / 7) + 1
  WHEN 'weekday' THEN extract(dow from $2) + 1 WHEN 'hour' THEN extract(hour from $2) WHEN 'minute' THEN extract(minute from $2)
  WHEN 'second' THEN floor(extract(second from $2)) WHEN 'millisecond' THEN floor(extract(milliseconds from $2))::int % 1000
  ELSE extract(day from $2) END)::int $$;
CREATE OR REPLACE FUNCTION public.datename(text, timestamp) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT CASE public.tsql_unit($1)
  WHEN 'month' THEN to_char($2, 'FMMonth') WHEN 'weekday' THEN to_char($2, 'FMDay') ELSE public.datepart($1, $2)::text END $$;
CREATE OR REPLACE FUNCTION public.tsql_fmt(d timestamp, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT CASE style
  WHEN 1 THEN to_char(d, 'MM/DD/YY') WHEN 101 THEN to_char(d, 'MM/DD/YYYY') WHEN 2 THEN to_char(d, 'YY.MM.DD') WHEN 102 THEN to_char(d, 'YYYY.MM.DD')
  WHEN 3 THEN to_char(d, 'DD/MM/YY') WHEN 103 THEN to_char(d, 'DD/MM/YYYY') WHEN 4 THEN to_char(d, 'DD.MM.YY') WHEN 104 THEN to_char(d, 'DD.MM.YYYY')
  WHEN 5 THEN to_char(d, 'DD-MM-YY') WHEN 105 THEN to_char(d, 'DD-MM-YYYY') WHEN 6 THEN to_char(d, 'DD Mon YY') WHEN 106 THEN to_char(d, 'DD Mon YYYY')
  WHEN 7 THEN to_char(d, 'Mon DD, YY') WHEN 107 THEN to_char(d, 'Mon DD, YYYY') WHEN 8 THEN to_char(d, 'HH24:MI:SS') WHEN 108 THEN to_char(d, 'HH24:MI:SS')
  WHEN 10 THEN to_char(d, 'MM-DD-YY') WHEN 110 THEN to_char(d, 'MM-DD-YYYY') WHEN 11 THEN to_char(d, 'YY/MM/DD') WHEN 111 THEN to_char(d, 'YYYY/MM/DD')
  WHEN 12 THEN to_char(d, 'YYMMDD') WHEN 112 THEN to_char(d, 'YYYYMMDD') WHEN 13 THEN to_char(d, 'DD Mon YYYY HH24:MI:SS:MS')
  WHEN 113 THEN to_char(d, 'DD Mon YYYY HH24:MI:SS:MS') WHEN 14 THEN to_char(d, 'HH24:MI:SS:MS') WHEN 114 THEN to_char(d, 'HH24:MI:SS:MS')
  WHEN 20 THEN to_char(d, 'YYYY-MM-DD HH24:MI:SS') WHEN 120 THEN to_char(d, 'YYYY-MM-DD HH24:MI:SS') WHEN 21 THEN to_char(d, 'YYYY-MM-DD HH24:MI:SS.MS')
  WHEN 121 THEN to_char(d, 'YYYY-MM-DD HH24:MI:SS.MS') WHEN 126 THEN to_char(d, 'YYYY-MM-DD""T""HH24:MI:SS.MS')
  ELSE to_char(d, 'Mon ') || lpad(extract(day from d)::int::text, 2) || to_char(d, ' YYYY ') || lpad(to_char(d, 'FMHH12'), 2) || to_char(d, ':MIAM') END $$;
CREATE OR REPLACE FUNCTION public.tsql_fmt(v numeric, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN style = 1 THEN to_char(v, 'FM999,999,999,999,990.00') ELSE v::text END $$;
CREATE OR REPLACE FUNCTION public.tsql_fmt(v double precision, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT v::text $$;
CREATE OR REPLACE FUNCTION public.tsql_fmt(v text, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT v $$;
-- A datetime less a datetime is, in SQL Server, a datetime that far past 1900-01-01.
CREATE OR REPLACE FUNCTION public.tsql_fmt(v interval, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT public.tsql_fmt(timestamp '1900-01-01' + v, style) $$;
CREATE OR REPLACE FUNCTION public.tsql_to_datetime(s text, style int) RETURNS timestamp LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE t text := trim(s);
BEGIN
  IF t IS NULL THEN RETURN NULL; END IF;
  IF t ~ '^\d{4}-\d{1,2}-\d{1,2}' OR t ~ '^\d{8}$' THEN RETURN t::timestamp; END IF;
  IF style IN (3, 103, 4, 104, 5, 105) THEN
    RETURN to_timestamp(t, CASE WHEN length(t) > 10 THEN 'DD/MM/YYYY HH24:MI:SS' ELSE 'DD/MM/YYYY' END)::timestamp;
  ELSIF style IN (1, 101, 10, 110) THEN
    RETURN to_timestamp(t, CASE WHEN length(t) > 10 THEN 'MM/DD/YYYY HH24:MI:SS' ELSE 'MM/DD/YYYY' END)::timestamp;
  ELSIF style IN (2, 102, 11, 111) THEN RETURN to_timestamp(t, 'YYYY/MM/DD')::timestamp;
  ELSIF style IN (6, 106, 13, 113) THEN RETURN to_timestamp(t, 'DD Mon YYYY')::timestamp;
  END IF;
  RETURN t::timestamp;
END $$;

CREATE OR REPLACE FUNCTION public.tsql_split_name(n text, OUT sch text, OUT obj text) LANGUAGE plpgsql STABLE AS $$
DECLARE p text[];
BEGIN
  p := string_to_array(replace(replace(replace(n, '[', ''), ']', ''), '""', ''), '.');
  sch := current_schema();
  IF array_length(p, 1) >= 3 THEN sch := lower(p[array_length(p, 1) - 2]); END IF;
  obj := lower(p[array_length(p, 1)]);
END $$;
CREATE OR REPLACE FUNCTION public.object_id(n text, t text DEFAULT NULL) RETURNS int LANGUAGE plpgsql STABLE AS $$
DECLARE s text; o text; r int;
BEGIN
  SELECT x.sch, x.obj INTO s, o FROM public.tsql_split_name(n) x;
  IF o LIKE '#%' THEN RETURN (SELECT c.oid::int FROM pg_class c WHERE c.relname = o AND c.relnamespace = pg_my_temp_schema()); END IF;
  SELECT c.oid::int INTO r FROM pg_class c JOIN pg_namespace ns ON ns.oid = c.relnamespace WHERE ns.nspname = s AND c.relname = o AND c.relkind IN ('r', 'v', 'p', 'm');
  IF r IS NULL THEN
    BEGIN
      EXECUTE format('SELECT 1000000000 + id FROM %I.tsql_modules WHERE name = $1', s) INTO r USING o;
    EXCEPTION WHEN others THEN r := NULL;
    END;
  END IF;
  RETURN r;
END $$;
CREATE OR REPLACE FUNCTION public.objectproperty(id int, prop text) RETURNS int LANGUAGE sql STABLE AS $$ SELECT CASE lower(prop)
  WHEN 'isusertable' THEN (SELECT count(*)::int FROM pg_class WHERE oid = id::oid AND relkind IN ('r', 'p'))
  WHEN 'istable' THEN (SELECT count(*)::int FROM pg_class WHERE oid = id::oid AND relkind IN ('r', 'p'))
  WHEN 'isview' THEN (SELECT count(*)::int FROM pg_class WHERE oid = id::oid AND relkind = 'v')
  WHEN 'isprocedure' THEN (CASE WHEN id >= 1000000000 THEN 1 ELSE 0 END)
  ELSE 0 END $$;
CREATE OR REPLACE FUNCTION public.object_name(id int) RETURNS text LANGUAGE sql STABLE AS $$ SELECT relname::text FROM pg_class WHERE oid = id::oid $$;
CREATE OR REPLACE FUNCTION public.db_name() RETURNS text LANGUAGE sql STABLE AS $$ SELECT name::text FROM public.tsql_databases WHERE lower(name::text) = current_schema() $$;
CREATE OR REPLACE FUNCTION public.db_name(int) RETURNS text LANGUAGE sql STABLE AS $$ SELECT name::text FROM public.tsql_databases WHERE id = $1 $$;
CREATE OR REPLACE FUNCTION public.db_id(text DEFAULT NULL) RETURNS int LANGUAGE sql STABLE AS $$ SELECT id FROM public.tsql_databases WHERE name = coalesce($1, current_schema())::citext $$;
CREATE OR REPLACE FUNCTION public.col_length(t text, c text) RETURNS int LANGUAGE sql STABLE AS $$
  SELECT (CASE WHEN a.atttypmod > 4 THEN a.atttypmod - 4 WHEN a.attlen > 0 THEN a.attlen ELSE -1 END)::int
  FROM pg_attribute a JOIN pg_class cl ON cl.oid = a.attrelid JOIN public.tsql_split_name(t) x ON true JOIN pg_namespace ns ON ns.oid = cl.relnamespace
  WHERE ns.nspname = x.sch AND cl.relname = x.obj AND a.attname = lower(c) AND NOT a.attisdropped $$;

CREATE OR REPLACE FUNCTION public.tsql_add_days(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ SELECT $1 + make_interval(secs => $2 * 86400) $$;
CREATE OR REPLACE FUNCTION public.tsql_sub_days(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ SELECT $1 - make_interval(secs => $2 * 86400) $$;
DO $$ BEGIN CREATE OPERATOR public.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat); EXCEPTION WHEN others THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR public.+ (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = public.tsql_add_days); EXCEPTION WHEN others THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR public.- (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = public.tsql_sub_days); EXCEPTION WHEN others THEN NULL; END $$;

CREATE OR REPLACE FUNCTION public.tsql_sum_i4(s int, v int) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN v IS NULL THEN s WHEN s IS NULL THEN v ELSE s + v END $$;
CREATE OR REPLACE FUNCTION public.tsql_sum_i2(s int, v smallint) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN v IS NULL THEN s WHEN s IS NULL THEN v ELSE s + v END $$;
DO $$ BEGIN
  CREATE AGGREGATE public.tsql_sum(int) (SFUNC = public.tsql_sum_i4, STYPE = int);
  CREATE AGGREGATE public.tsql_sum(smallint) (SFUNC = public.tsql_sum_i2, STYPE = int);
  CREATE AGGREGATE public.tsql_sum(bigint) (SFUNC = int8pl, STYPE = bigint);
  CREATE AGGREGATE public.tsql_sum(numeric) (SFUNC = numeric_add, STYPE = numeric);
  CREATE AGGREGATE public.tsql_sum(double precision) (SFUNC = float8pl, STYPE = double precision);
  CREATE AGGREGATE public.tsql_sum(real) (SFUNC = float4pl, STYPE = real);
EXCEPTION WHEN duplicate_function THEN NULL; END $$;
DO $$ BEGIN CREATE CAST (citext AS numeric) WITH INOUT AS IMPLICIT; EXCEPTION WHEN duplicate_object THEN NULL; END $$;
CREATE OR REPLACE FUNCTION public.tsql_concat(citext, citext) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT $1::text || $2::text $$;
DO $$ BEGIN CREATE OPERATOR public.+ (LEFTARG = citext, RIGHTARG = citext, FUNCTION = public.tsql_concat); EXCEPTION WHEN others THEN NULL; END $$;
-- A unary plus before a string (' - ' + + left(...)) leaves it as it is.
CREATE OR REPLACE FUNCTION public.tsql_plus(text) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT $1 $$;
DO $$ BEGIN CREATE OPERATOR public.+ (RIGHTARG = text, FUNCTION = public.tsql_plus); EXCEPTION WHEN others THEN NULL; END $$;
CREATE OR REPLACE FUNCTION public.len(citext) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT length(rtrim($1::text)) $$;
CREATE OR REPLACE FUNCTION public.isnumeric(citext) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT public.isnumeric($1::text) $$;
CREATE OR REPLACE FUNCTION public.tsql_fmt(v citext, style int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT v::text $$;
CREATE OR REPLACE FUNCTION public.charindex(citext, citext) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT strpos(lower($2::text), lower($1::text)) $$;
CREATE OR REPLACE VIEW public.tsql_sysprocesses AS SELECT a.pid AS spid,
  (SELECT d.id FROM public.tsql_databases d WHERE lower(d.name::text) = lower(split_part(a.application_name, '|', 1)))::smallint AS dbid,
  split_part(a.application_name, '|', 2)::citext AS hostname, split_part(a.application_name, '|', 3)::citext AS program_name,
  'sa'::citext AS loginame, a.state::citext AS status, a.backend_start::timestamp(3) AS login_time
  FROM pg_stat_activity a WHERE a.application_name LIKE '%|%|%';
UPDATE pg_cast SET castcontext = 'i' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype AND castcontext <> 'i';
CREATE OR REPLACE FUNCTION public.tsql_bool_numeric(boolean) RETURNS numeric LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT CASE WHEN $1 THEN 1 ELSE 0 END::numeric $$;
DO $$ BEGIN CREATE CAST (boolean AS numeric) WITH FUNCTION public.tsql_bool_numeric(boolean); EXCEPTION WHEN duplicate_object THEN NULL; END $$;
CREATE OR REPLACE FUNCTION public.tsql_like_num(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT $1::text ILIKE $2 $$;
CREATE OR REPLACE FUNCTION public.tsql_notlike_num(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT $1::text NOT ILIKE $2 $$;
DO $$ BEGIN CREATE OPERATOR public.~~* (LEFTARG = numeric, RIGHTARG = text, FUNCTION = public.tsql_like_num); EXCEPTION WHEN others THEN NULL; END $$;
DO $$ BEGIN CREATE OPERATOR public.!~~* (LEFTARG = numeric, RIGHTARG = text, FUNCTION = public.tsql_notlike_num); EXCEPTION WHEN others THEN NULL; END $$;
-- A string compared with a date is read as a date ('' as 1900-01-01), as SQL Server converts it.
CREATE OR REPLACE FUNCTION public.tsql_text_ts(text) RETURNS timestamp LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT CASE WHEN trim($1) = '' THEN timestamp '1900-01-01' ELSE $1::timestamp END $$;
-- Text given to a date column (CONVERT(varchar, d, 101), a date typed as text) is read as a date, as SQL Server converts it.
CREATE OR REPLACE FUNCTION public.tsql_text_to_ts(text) RETURNS timestamp LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT CASE WHEN trim($1) = '' THEN timestamp '1900-01-01' ELSE timestamp_in($1::cstring, 0, -1) END $$;
DO $$ BEGIN CREATE CAST (text AS timestamp) WITH FUNCTION public.tsql_text_to_ts(text) AS ASSIGNMENT; EXCEPTION WHEN duplicate_object THEN NULL; END $$;
-- A date given as a string literal ('12/31/2026') is read as a date.
CREATE OR REPLACE FUNCTION public.dateadd(text, numeric, text) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ SELECT public.dateadd($1, $2, public.tsql_text_ts($3)) $$;
DO $$ DECLARE p text[]; BEGIN
  FOREACH p SLICE 1 IN ARRAY ARRAY[['lt','<'],['le','<='],['gt','>'],['ge','>='],['eq','='],['ne','<>']] LOOP
    EXECUTE format('CREATE OR REPLACE FUNCTION public.tsql_%s_text_ts(text, timestamp) RETURNS boolean LANGUAGE sql IMMUTABLE AS $f$ SELECT public.tsql_text_ts($1) %s $2 $f$', p[1], p[2]);
    EXECUTE format('CREATE OR REPLACE FUNCTION public.tsql_%s_ts_text(timestamp, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $f$ SELECT $1 %s public.tsql_text_ts($2) $f$', p[1], p[2]);
    BEGIN EXECUTE format('CREATE OPERATOR public.%s (LEFTARG = text, RIGHTARG = timestamp, FUNCTION = public.tsql_%s_text_ts)', p[2], p[1]); EXCEPTION WHEN others THEN NULL; END;
    BEGIN EXECUTE format('CREATE OPERATOR public.%s (LEFTARG = timestamp, RIGHTARG = text, FUNCTION = public.tsql_%s_ts_text)', p[2], p[1]); EXCEPTION WHEN others THEN NULL; END;
  END LOOP; END $$;
CREATE OR REPLACE FUNCTION public.tsql_to_numeric(anyelement) RETURNS numeric LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN trim($1::text) = '' THEN 0 ELSE $1::text::numeric END $$;
CREATE SCHEMA IF NOT EXISTS sys;
DROP VIEW IF EXISTS sys.tables, sys.views, sys.procedures, sys.columns, sys.objects CASCADE;
DROP FUNCTION IF EXISTS sys.objects_in(text), sys.columns_in(text) CASCADE;
DROP FUNCTION IF EXISTS public.tsql_current_objects(), public.tsql_current_columns() CASCADE;
CREATE OR REPLACE FUNCTION sys.objects_in(s text) RETURNS TABLE(name citext, object_id int, type citext, type_desc citext, schema_id int, parent_object_id int,
  create_date timestamp, modify_date timestamp, is_ms_shipped smallint) LANGUAGE plpgsql STABLE AS $$
BEGIN RETURN QUERY EXECUTE format($q$SELECT name, id, xtype, (CASE xtype WHEN 'U' THEN 'USER_TABLE' WHEN 'V' THEN 'VIEW' WHEN 'P' THEN 'SQL_STORED_PROCEDURE'
  ELSE 'SQL_SCALAR_FUNCTION' END)::citext, 1, 0, crdate, crdate, 0::smallint FROM %I.sysobjects$q$, lower(s)); END $$;
CREATE OR REPLACE FUNCTION sys.columns_in(s text) RETURNS TABLE(object_id int, name citext, column_id int, max_length int, is_nullable smallint, is_identity smallint)
  LANGUAGE plpgsql STABLE AS $$
BEGIN RETURN QUERY EXECUTE format('SELECT id, name, colid, length, 1::smallint, is_identity::smallint FROM %I.syscolumns', lower(s)); END $$;
CREATE OR REPLACE VIEW sys.objects AS SELECT * FROM sys.objects_in(current_schema());
CREATE OR REPLACE VIEW sys.columns AS SELECT * FROM sys.columns_in(current_schema());
CREATE OR REPLACE VIEW sys.tables AS SELECT * FROM sys.objects WHERE type = 'U';
CREATE OR REPLACE VIEW sys.views AS SELECT * FROM sys.objects WHERE type = 'V';
CREATE OR REPLACE VIEW sys.procedures AS SELECT * FROM sys.objects WHERE type = 'P';
CREATE OR REPLACE FUNCTION sys.tables_in(s text) RETURNS SETOF sys.objects LANGUAGE sql STABLE AS $$ SELECT * FROM sys.objects_in(s) WHERE type = 'U' $$;
CREATE OR REPLACE FUNCTION sys.views_in(s text) RETURNS SETOF sys.objects LANGUAGE sql STABLE AS $$ SELECT * FROM sys.objects_in(s) WHERE type = 'V' $$;
CREATE OR REPLACE FUNCTION sys.procedures_in(s text) RETURNS SETOF sys.objects LANGUAGE sql STABLE AS $$ SELECT * FROM sys.objects_in(s) WHERE type = 'P' $$;
CREATE OR REPLACE VIEW sys.databases AS SELECT name, id AS database_id, created AS create_date, 'ONLINE'::citext AS state_desc, 0 AS state, 'SIMPLE'::citext AS recovery_model_desc FROM public.tsql_databases;
CREATE OR REPLACE VIEW sys.schemas AS SELECT 'dbo'::citext AS name, 1 AS schema_id;
CREATE OR REPLACE VIEW sys.dm_exec_requests AS SELECT 0 AS session_id, ''::citext AS command, 0::numeric AS percent_complete, 0 AS estimated_completion_time, 0 AS database_id, ''::bytea AS sql_handle, localtimestamp(3) AS start_time, ''::citext AS status WHERE false;
CREATE OR REPLACE FUNCTION sys.dm_exec_sql_text(h bytea) RETURNS TABLE(text citext, dbid int) LANGUAGE sql STABLE AS $$ SELECT NULL::citext, NULL::int WHERE false $$;
CREATE OR REPLACE FUNCTION public.isnull(a anyelement, b anycompatible) RETURNS anyelement LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE r ALIAS FOR $0;
BEGIN
  IF a IS NOT NULL THEN RETURN a; END IF;
  IF b IS NULL THEN RETURN NULL; END IF;
  IF pg_typeof(a) = pg_typeof(b) THEN RETURN b; END IF;
  BEGIN
    r := b;
  EXCEPTION WHEN others THEN
    IF b::text <> '' THEN RAISE; END IF;
    BEGIN r := 0; EXCEPTION WHEN others THEN r := '1900-01-01'; END;
  END;
  RETURN r;
END $$;
-- An empty string in the type of a: '' for text, 0 for a number, 1900-01-01 for a date (SQL Server's conversions of '').
CREATE OR REPLACE FUNCTION public.tsql_blank_as(a anyelement) RETURNS anyelement LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE r ALIAS FOR $0;
BEGIN
  BEGIN r := ''; EXCEPTION WHEN others THEN
    BEGIN r := 0; EXCEPTION WHEN others THEN r := '1900-01-01'; END;
  END;
  RETURN r;
END $$;
CREATE OR REPLACE FUNCTION public.isnull_blank(a anyelement) RETURNS text LANGUAGE plpgsql IMMUTABLE AS $$
BEGIN
  IF a IS NULL THEN RETURN ''; END IF;
  IF pg_typeof(a) IN ('smallint'::regtype, 'integer'::regtype, 'bigint'::regtype, 'numeric'::regtype, 'real'::regtype, 'double precision'::regtype) AND a::text::numeric = 0 THEN RETURN ''; END IF;
  RETURN a::text;
END $$;
CREATE OR REPLACE FUNCTION public.isnull_blank(a text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, '') $$;
CREATE OR REPLACE FUNCTION public.serverproperty(p text) RETURNS text LANGUAGE sql STABLE AS $$ SELECT CASE lower(p)
  WHEN 'productversion' THEN '12.0.2000.8' WHEN 'productlevel' THEN 'RTM' WHEN 'edition' THEN 'Express Edition (64-bit)'
  WHEN 'engineedition' THEN '4' WHEN 'machinename' THEN 'STANDIN' WHEN 'servername' THEN 'STANDIN' WHEN 'instancename' THEN NULL
  WHEN 'collation' THEN 'SQL_Latin1_General_CP1_CI_AS' WHEN 'isclustered' THEN '0' ELSE NULL END $$;
"
End Module
