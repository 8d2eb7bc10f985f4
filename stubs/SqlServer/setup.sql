-- Stand-in for Microsoft SQL Server: the PostgreSQL side. start.sh runs this once in template1, so
-- every database the stand-in creates (master, TCM, ...) holds the same SQL Server surface:
-- case-insensitive text, the T-SQL functions and operators the translator leaves in place, the
-- stand-in's own bookkeeping (schema standin) and the catalog views (schema sys).
CREATE EXTENSION IF NOT EXISTS citext SCHEMA public;
CREATE SCHEMA IF NOT EXISTS dbo;
CREATE SCHEMA IF NOT EXISTS sys;
CREATE SCHEMA IF NOT EXISTS standin;
DO $$ BEGIN EXECUTE format('ALTER DATABASE %I SET search_path = dbo, sys, public', current_database()); END $$;

-- bit columns are boolean; SQL Server turns any number into a bit on assignment and comparison.
UPDATE pg_cast SET castcontext = 'i' WHERE castsource = 'int4'::regtype AND casttarget = 'bool'::regtype;

-- '+' on strings concatenates, as in T-SQL (NULL + text gives NULL).
CREATE OR REPLACE FUNCTION public.standin_concat(a text, b text) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT a || b $$;
CREATE OR REPLACE FUNCTION public.standin_concat(a citext, b citext) RETURNS citext LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT (a::text || b::text)::citext $$;
DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) THEN
    CREATE OPERATOR public.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = public.standin_concat);
  END IF;
  IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'citext'::regtype AND oprright = 'citext'::regtype) THEN
    CREATE OPERATOR public.+ (LEFTARG = citext, RIGHTARG = citext, FUNCTION = public.standin_concat);
  END IF;
END $$;

-- Users of a database (login -> user name); the declared case of table and column names.
CREATE TABLE IF NOT EXISTS standin.users (name citext PRIMARY KEY, login text NOT NULL UNIQUE, default_schema text NOT NULL DEFAULT 'dbo');
CREATE TABLE IF NOT EXISTS standin.names (lname text PRIMARY KEY, name text NOT NULL);
CREATE TABLE IF NOT EXISTS standin.procs (name text PRIMARY KEY, definition text NOT NULL);

-- T-SQL built-in functions.
CREATE OR REPLACE FUNCTION public.getdate() RETURNS timestamp(3) LANGUAGE sql STABLE AS $$ SELECT localtimestamp(3) $$;
CREATE OR REPLACE FUNCTION public.getutcdate() RETURNS timestamp(3) LANGUAGE sql STABLE AS $$ SELECT (now() AT TIME ZONE 'UTC')::timestamp(3) $$;
CREATE OR REPLACE FUNCTION public.sysdatetime() RETURNS timestamp LANGUAGE sql STABLE AS $$ SELECT localtimestamp $$;
CREATE OR REPLACE FUNCTION public.len(s text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT length(rtrim(s)) $$;
CREATE OR REPLACE FUNCTION public.datalength(s text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT octet_length(convert_to(s, 'UTF16')) - 2 $$;
CREATE OR REPLACE FUNCTION public.charindex(sub text, s text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT strpos(lower(s), lower(sub)) $$;
CREATE OR REPLACE FUNCTION public.charindex(sub text, s text, start int) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN strpos(lower(substr(s, greatest(start, 1))), lower(sub)) = 0 THEN 0
              ELSE strpos(lower(substr(s, greatest(start, 1))), lower(sub)) + greatest(start, 1) - 1 END $$;
CREATE OR REPLACE FUNCTION public.replicate(s text, n int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT repeat(s, n) $$;
CREATE OR REPLACE FUNCTION public.space(n int) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT repeat(' ', n) $$;
CREATE OR REPLACE FUNCTION public.stuff(s text, start int, n int, ins text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT overlay(s placing ins from start for n) $$;
CREATE OR REPLACE FUNCTION public.isnumeric(s text) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN s ~ '^\s*[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?\s*$' THEN 1 ELSE 0 END $$;
CREATE OR REPLACE FUNCTION public.round(x double precision, n int) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT round(x::numeric, n)::double precision $$;
CREATE OR REPLACE FUNCTION public.year(d timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT extract(year from d)::int $$;
CREATE OR REPLACE FUNCTION public.month(d timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT extract(month from d)::int $$;
CREATE OR REPLACE FUNCTION public.day(d timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$ SELECT extract(day from d)::int $$;
CREATE OR REPLACE FUNCTION public.standin_datepart_unit(p text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE lower(p) WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter'
    WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month' WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'dy' THEN 'doy' WHEN 'y' THEN 'doy'
    WHEN 'dayofyear' THEN 'doy' WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week' WHEN 'dw' THEN 'dow' WHEN 'weekday' THEN 'dow'
    WHEN 'hh' THEN 'hour' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute' WHEN 'ss' THEN 'second' WHEN 's' THEN 'second'
    WHEN 'ms' THEN 'millisecond' ELSE lower(p) END $$;
CREATE OR REPLACE FUNCTION public.dateadd(p text, n double precision, d timestamp) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE public.standin_datepart_unit(p)
    WHEN 'quarter' THEN d + make_interval(months => 3 * trunc(n)::int)
    WHEN 'doy' THEN d + make_interval(days => trunc(n)::int)
    WHEN 'dow' THEN d + make_interval(days => trunc(n)::int)
    WHEN 'millisecond' THEN d + make_interval(secs => trunc(n) / 1000.0)
    ELSE d + (trunc(n)::text || ' ' || public.standin_datepart_unit(p))::interval END $$;
CREATE OR REPLACE FUNCTION public.datepart(p text, d timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE public.standin_datepart_unit(p) WHEN 'dow' THEN extract(dow from d)::int + 1
    ELSE date_part(public.standin_datepart_unit(p), d)::int END $$;
CREATE OR REPLACE FUNCTION public.datediff(p text, a timestamp, b timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE public.standin_datepart_unit(p)
    WHEN 'year' THEN extract(year from b)::int - extract(year from a)::int
    WHEN 'quarter' THEN (extract(year from b)::int * 4 + extract(quarter from b)::int) - (extract(year from a)::int * 4 + extract(quarter from a)::int)
    WHEN 'month' THEN (extract(year from b)::int * 12 + extract(month from b)::int) - (extract(year from a)::int * 12 + extract(month from a)::int)
    WHEN 'week' THEN ((b::date - extract(dow from b)::int) - (a::date - extract(dow from a)::int)) / 7
    WHEN 'hour' THEN (extract(epoch from date_trunc('hour', b)) - extract(epoch from date_trunc('hour', a)))::int / 3600
    WHEN 'minute' THEN (extract(epoch from date_trunc('minute', b)) - extract(epoch from date_trunc('minute', a)))::int / 60
    WHEN 'second' THEN (extract(epoch from date_trunc('second', b)) - extract(epoch from date_trunc('second', a)))::int
    WHEN 'millisecond' THEN (extract(epoch from b - a) * 1000)::int
    ELSE b::date - a::date END $$;
-- CONVERT(type, value, style): the style picks the text layout of a date.
CREATE OR REPLACE FUNCTION public.standin_ts_mdy(v text) RETURNS timestamp LANGUAGE sql STABLE SET datestyle = 'ISO, MDY' AS $$ SELECT v::timestamp $$;
CREATE OR REPLACE FUNCTION public.standin_ts_dmy(v text) RETURNS timestamp LANGUAGE sql STABLE SET datestyle = 'ISO, DMY' AS $$ SELECT replace(replace(v, '.', '/'), '-', '/')::timestamp $$;
CREATE OR REPLACE FUNCTION public.standin_convert(v text, style int, target text) RETURNS text LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN target LIKE 'timestamp%' OR target = 'date' THEN
    (CASE WHEN style IN (3, 4, 5, 103, 104, 105) THEN public.standin_ts_dmy(v)
          WHEN style IN (2, 102, 11, 111, 23, 120, 121, 126) THEN translate(v, './T', '-- ')::timestamp
          ELSE public.standin_ts_mdy(v) END)::text
    ELSE v END $$;
CREATE OR REPLACE FUNCTION public.standin_convert(v timestamp, style int, target text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN target LIKE 'timestamp%' OR target = 'date' THEN v::text ELSE
    CASE style WHEN 101 THEN to_char(v, 'MM/DD/YYYY') WHEN 1 THEN to_char(v, 'MM/DD/YY') WHEN 103 THEN to_char(v, 'DD/MM/YYYY')
      WHEN 104 THEN to_char(v, 'DD.MM.YYYY') WHEN 102 THEN to_char(v, 'YYYY.MM.DD') WHEN 111 THEN to_char(v, 'YYYY/MM/DD') WHEN 23 THEN to_char(v, 'YYYY-MM-DD') WHEN 105 THEN to_char(v, 'DD-MM-YYYY') WHEN 108 THEN to_char(v, 'HH24:MI:SS')
      WHEN 112 THEN to_char(v, 'YYYYMMDD') WHEN 120 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS') WHEN 121 THEN to_char(v, 'YYYY-MM-DD HH24:MI:SS.MS')
      WHEN 126 THEN to_char(v, 'YYYY-MM-DD"T"HH24:MI:SS.MS') ELSE to_char(v, 'Mon DD YYYY HH12:MIAM') END END $$;
CREATE OR REPLACE FUNCTION public.standin_convert(v numeric, style int, target text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT v::text $$;

-- Who is connected: the stand-in sets these settings on each session.
CREATE OR REPLACE FUNCTION public.standin_login() RETURNS text LANGUAGE sql STABLE AS $$ SELECT current_setting('standin.login', true) $$;
CREATE OR REPLACE FUNCTION public.standin_user() RETURNS text LANGUAGE sql STABLE AS $$ SELECT current_setting('standin.user', true) $$;
CREATE OR REPLACE FUNCTION public.suser_sname() RETURNS text LANGUAGE sql STABLE AS $$ SELECT public.standin_login() $$;
CREATE OR REPLACE FUNCTION public.user_name() RETURNS text LANGUAGE sql STABLE AS $$ SELECT public.standin_user() $$;
CREATE OR REPLACE FUNCTION public.db_name() RETURNS text LANGUAGE sql STABLE AS $$
  SELECT coalesce(shobj_description(oid, 'pg_database'), datname) FROM pg_database WHERE datname = current_database() $$;
CREATE OR REPLACE FUNCTION public.db_id() RETURNS int LANGUAGE sql STABLE AS $$ SELECT oid::int FROM pg_database WHERE datname = current_database() $$;
CREATE OR REPLACE FUNCTION public.serverproperty(p text) RETURNS text LANGUAGE sql STABLE AS $$
  SELECT CASE lower(p) WHEN 'productversion' THEN '12.0.2000.8' WHEN 'productlevel' THEN 'RTM' WHEN 'edition' THEN 'Developer Edition (64-bit)'
    WHEN 'engineedition' THEN '3' WHEN 'instancename' THEN NULL WHEN 'servername' THEN current_setting('standin.servername', true)
    WHEN 'machinename' THEN current_setting('standin.servername', true) WHEN 'collation' THEN 'SQL_Latin1_General_CP1_CI_AS'
    WHEN 'isintegratedsecurityonly' THEN '0' WHEN 'issingleuser' THEN '0' ELSE NULL END $$;
DROP FUNCTION IF EXISTS public.object_id(text);
CREATE OR REPLACE FUNCTION public.object_id(n text, t text DEFAULT NULL) RETURNS int LANGUAGE sql STABLE AS $$
  WITH x AS (SELECT lower(regexp_replace(regexp_replace(n, '^.*\.', ''), '[\[\]"]', '', 'g')) AS name, upper(trim(t)) AS type)
  SELECT id FROM (
    SELECT c.oid::int AS id FROM pg_class c JOIN pg_namespace s ON s.oid = c.relnamespace, x
      WHERE s.nspname IN ('dbo', 'sys') AND c.relname = x.name AND c.relkind IN ('r', 'v')
        AND (x.type IS NULL OR (x.type = 'U' AND c.relkind = 'r') OR (x.type = 'V' AND c.relkind = 'v'))
    UNION ALL SELECT p.oid::int FROM pg_proc p JOIN pg_namespace s ON s.oid = p.pronamespace, x
      WHERE s.nspname = 'dbo' AND p.proname = x.name AND (x.type IS NULL OR x.type IN ('FN', 'IF', 'TF'))
    UNION ALL SELECT abs(hashtext(pr.name)) FROM standin.procs pr, x WHERE pr.name = x.name AND (x.type IS NULL OR x.type = 'P')
  ) o LIMIT 1 $$;
-- Catalog views, from PostgreSQL's catalog. A database role R of database D is the role "d$r", commented with R as created.
DROP VIEW IF EXISTS sys.syslogins, sys.sql_logins, sys.server_principals, sys.databases, sys.sysdatabases,
  sys.database_principals, sys.database_role_members, sys.sysusers, sys.tables, sys.objects CASCADE;
CREATE OR REPLACE VIEW sys.syslogins AS
  SELECT r.oid::int AS sid, r.rolname::citext AS name, r.rolname::citext AS loginname, 'TCM'::text AS dbname,
         'us_english'::text AS language, 0 AS isntname, 0 AS isntgroup, 0 AS isntuser,
         CASE WHEN r.rolsuper THEN 1 ELSE 0 END AS sysadmin, CASE WHEN r.rolcreaterole THEN 1 ELSE 0 END AS securityadmin,
         1 AS hasaccess, 0 AS denylogin, now()::timestamp(3) AS createdate, now()::timestamp(3) AS updatedate
  FROM pg_roles r WHERE r.rolcanlogin AND r.rolname NOT LIKE 'pg\_%' AND r.oid <> 10;
CREATE OR REPLACE VIEW sys.sql_logins AS SELECT name, sid AS principal_id, 'S'::text AS type, 'SQL_LOGIN'::text AS type_desc, 0 AS is_disabled FROM sys.syslogins;
CREATE OR REPLACE VIEW sys.server_principals AS SELECT name, sid AS principal_id, 'S'::text AS type, 'SQL_LOGIN'::text AS type_desc, 0 AS is_disabled FROM sys.syslogins;
CREATE OR REPLACE VIEW sys.databases AS
  SELECT coalesce(shobj_description(d.oid, 'pg_database'), d.datname)::citext AS name, d.oid::int AS database_id, 120 AS compatibility_level,
         'SQL_Latin1_General_CP1_CI_AS'::text AS collation_name, 0 AS state, 'ONLINE'::text AS state_desc, 0 AS containment
  FROM pg_database d WHERE d.datallowconn AND d.datname NOT IN ('template0', 'template1', 'postgres');
CREATE OR REPLACE VIEW sys.sysdatabases AS SELECT name, database_id AS dbid, compatibility_level AS cmptlevel FROM sys.databases;
CREATE OR REPLACE VIEW sys.database_principals AS
  SELECT u.name AS name, r.oid::int AS principal_id, 'S'::text AS type, 'SQL_USER'::text AS type_desc, u.default_schema AS default_schema_name, r.oid::int AS sid
    FROM standin.users u JOIN pg_roles r ON r.rolname = u.login
  UNION ALL
  SELECT coalesce(shobj_description(r.oid, 'pg_authid'), substr(r.rolname, length(current_database()) + 2))::citext, r.oid::int, 'R', 'DATABASE_ROLE', NULL, r.oid::int
    FROM pg_roles r WHERE r.rolname LIKE current_database() || '$%';
CREATE OR REPLACE VIEW sys.database_role_members AS
  SELECT m.roleid::int AS role_principal_id, m.member::int AS member_principal_id
  FROM pg_auth_members m JOIN pg_roles r ON r.oid = m.roleid WHERE r.rolname LIKE current_database() || '$%';
CREATE OR REPLACE VIEW sys.sysusers AS
  SELECT p.principal_id AS uid, p.name, CASE WHEN p.type = 'S' THEN 1 ELSE 0 END AS islogin, CASE WHEN p.type = 'S' THEN 1 ELSE 0 END AS hasdbaccess,
         CASE WHEN p.type = 'R' THEN 1 ELSE 0 END AS issqlrole, 1 AS issqluser, 0 AS isntname, 0 AS isntgroup, 0 AS isntuser, p.sid
  FROM sys.database_principals p;
CREATE OR REPLACE VIEW sys.tables AS SELECT c.relname::citext AS name, c.oid::int AS object_id FROM pg_class c JOIN pg_namespace s ON s.oid = c.relnamespace WHERE s.nspname = 'dbo' AND c.relkind = 'r';
CREATE OR REPLACE VIEW sys.objects AS SELECT c.relname::citext AS name, c.oid::int AS object_id, CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END::text AS type FROM pg_class c JOIN pg_namespace s ON s.oid = c.relnamespace WHERE s.nspname = 'dbo' AND c.relkind IN ('r', 'v');
-- ISNULL(a, b): the type of a wins, and a bit (boolean) column may default to a number.
CREATE OR REPLACE FUNCTION public.isnull(a anycompatible, b anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;
CREATE OR REPLACE FUNCTION public.isnull(a boolean, b integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b <> 0) $$;
CREATE OR REPLACE FUNCTION public.isnull(a integer, b integer) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;
CREATE OR REPLACE FUNCTION public.isnull(a bigint, b bigint) RETURNS bigint LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;
CREATE OR REPLACE FUNCTION public.isnull(a numeric, b numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;
CREATE OR REPLACE FUNCTION public.isnull(a double precision, b double precision) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;
CREATE OR REPLACE FUNCTION public.isnull(a text, b text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;
CREATE OR REPLACE FUNCTION public.isnull(a citext, b citext) RETURNS citext LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;
CREATE OR REPLACE FUNCTION public.isnull(a timestamp, b timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, b) $$;
CREATE OR REPLACE FUNCTION public.db_id(n text) RETURNS int LANGUAGE sql STABLE AS $$
  SELECT oid::int FROM pg_database WHERE datname = lower(n) OR shobj_description(oid, 'pg_database') = n LIMIT 1 $$;
-- CAST/CONVERT to int, float and datetime, as SQL Server converts: int truncates, a datetime as a
-- float is the days since 1900-01-01 (and back).
CREATE OR REPLACE FUNCTION public.standin_int(v numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT trunc(v)::integer $$;
CREATE OR REPLACE FUNCTION public.standin_int(v double precision) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT trunc(v)::integer $$;
CREATE OR REPLACE FUNCTION public.standin_int(v integer) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT v $$;
CREATE OR REPLACE FUNCTION public.standin_int(v bigint) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT v::integer $$;
CREATE OR REPLACE FUNCTION public.standin_int(v boolean) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT v::integer $$;
CREATE OR REPLACE FUNCTION public.standin_int(v text) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT trim(v)::integer $$;
CREATE OR REPLACE FUNCTION public.standin_int(v timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT round(extract(epoch from v - timestamp '1900-01-01') / 86400)::integer $$;
CREATE OR REPLACE FUNCTION public.standin_float(v double precision) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT v $$;
CREATE OR REPLACE FUNCTION public.standin_float(v numeric) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT v::double precision $$;
CREATE OR REPLACE FUNCTION public.standin_float(v text) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT trim(v)::double precision $$;
CREATE OR REPLACE FUNCTION public.standin_float(v boolean) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT v::integer::double precision $$;
CREATE OR REPLACE FUNCTION public.standin_float(v timestamp) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT extract(epoch from v - timestamp '1900-01-01')::double precision / 86400 $$;
CREATE OR REPLACE FUNCTION public.standin_datetime(v timestamp) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS $$ SELECT v::timestamp(3) $$;
CREATE OR REPLACE FUNCTION public.standin_datetime(v double precision) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS $$ SELECT (timestamp '1900-01-01' + v * interval '1 day')::timestamp(3) $$;
CREATE OR REPLACE FUNCTION public.standin_datetime(v text) RETURNS timestamp(3) LANGUAGE sql STABLE AS $$ SELECT public.standin_ts_mdy(v)::timestamp(3) $$;
-- SCOPE_IDENTITY() / @@IDENTITY: the last identity value of the session, NULL before any.
CREATE OR REPLACE FUNCTION public.standin_identity() RETURNS numeric LANGUAGE plpgsql VOLATILE AS $$
BEGIN RETURN lastval(); EXCEPTION WHEN object_not_in_prerequisite_state THEN RETURN NULL; END $$;
-- COALESCE/ISNULL of a text and a number gives the number, as SQL Server's type precedence does.
CREATE OR REPLACE FUNCTION public.isnull(a citext, b integer) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a::text::integer, b) $$;
CREATE OR REPLACE FUNCTION public.isnull(a text, b integer) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a::integer, b) $$;
-- A blank text converts to the number 0, as in SQL Server (COALESCE(int_column, '')).
CREATE OR REPLACE FUNCTION public.isnull(a integer, b citext) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT coalesce(a, CASE WHEN trim(b::text) = '' THEN 0 ELSE b::text::integer END) $$;
CREATE OR REPLACE FUNCTION public.schema_name() RETURNS text LANGUAGE sql STABLE AS $$ SELECT 'dbo'::text $$;
CREATE OR REPLACE FUNCTION public.schema_name(id int) RETURNS text LANGUAGE sql STABLE AS $$ SELECT nspname::text FROM pg_namespace WHERE oid = id $$;
-- An explicit value in an IDENTITY column (MAX(ID)+1 inserts) moves the identity past it, as SQL Server's
-- identity does after an explicit insert; later generated values then do not collide.
CREATE OR REPLACE FUNCTION standin.sync_identity_of(tbl regclass, col name) RETURNS void LANGUAGE plpgsql AS $$
DECLARE seq text; m bigint; last bigint;
BEGIN
  seq := pg_get_serial_sequence(tbl::text, col);
  EXECUTE format('SELECT max(%I) FROM %s', col, tbl) INTO m;
  EXECUTE format('SELECT CASE WHEN is_called THEN last_value ELSE last_value - 1 END FROM %s', seq) INTO last;
  IF m > last THEN PERFORM setval(seq, m); END IF;
END $$;
CREATE OR REPLACE FUNCTION standin.sync_identity() RETURNS trigger LANGUAGE plpgsql AS $$
BEGIN PERFORM standin.sync_identity_of(TG_RELID, TG_ARGV[0]); RETURN NULL; END $$;
CREATE OR REPLACE FUNCTION standin.add_identity_triggers() RETURNS void LANGUAGE plpgsql AS $$
DECLARE r record;
BEGIN
  FOR r IN SELECT c.oid, a.attname FROM pg_attribute a JOIN pg_class c ON c.oid = a.attrelid JOIN pg_namespace s ON s.oid = c.relnamespace
           WHERE s.nspname = 'dbo' AND c.relkind = 'r' AND a.attidentity <> '' AND NOT a.attisdropped
             AND NOT EXISTS (SELECT 1 FROM pg_trigger t WHERE t.tgrelid = c.oid AND t.tgname = 'standin_identity')
  LOOP
    EXECUTE format('CREATE TRIGGER standin_identity AFTER INSERT ON %s FOR EACH STATEMENT EXECUTE FUNCTION standin.sync_identity(%L)', r.oid::regclass, r.attname);
    PERFORM standin.sync_identity_of(r.oid, r.attname);
  END LOOP;
END $$;
CREATE OR REPLACE FUNCTION standin.identity_ddl() RETURNS event_trigger LANGUAGE plpgsql AS $$
BEGIN PERFORM standin.add_identity_triggers(); END $$;
DROP EVENT TRIGGER IF EXISTS standin_identity_ddl;
CREATE EVENT TRIGGER standin_identity_ddl ON ddl_command_end WHEN TAG IN ('CREATE TABLE', 'ALTER TABLE', 'SELECT INTO', 'CREATE TABLE AS')
  EXECUTE FUNCTION standin.identity_ddl();
SELECT standin.add_identity_triggers();
-- SUM as SQL Server types it: int for int, smallint and tinyint, bigint for bigint (PostgreSQL gives bigint and numeric).
CREATE OR REPLACE FUNCTION standin.sum_int(s integer, v integer) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN v IS NULL THEN s ELSE coalesce(s, 0) + v END $$;
CREATE OR REPLACE FUNCTION standin.sum_smallint(s integer, v smallint) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN v IS NULL THEN s ELSE coalesce(s, 0) + v END $$;
CREATE OR REPLACE FUNCTION standin.sum_bigint(s bigint, v bigint) RETURNS bigint LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN v IS NULL THEN s ELSE coalesce(s, 0) + v END $$;
DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_proc WHERE proname = 'standin_sum') THEN
    CREATE AGGREGATE public.standin_sum(integer) (SFUNC = standin.sum_int, STYPE = integer);
    CREATE AGGREGATE public.standin_sum(smallint) (SFUNC = standin.sum_smallint, STYPE = integer);
    CREATE AGGREGATE public.standin_sum(bigint) (SFUNC = standin.sum_bigint, STYPE = bigint);
    CREATE AGGREGATE public.standin_sum(numeric) (SFUNC = numeric_add, STYPE = numeric);
    CREATE AGGREGATE public.standin_sum(double precision) (SFUNC = float8pl, STYPE = double precision);
  END IF;
END $$;
-- bit (boolean) in arithmetic counts as 0 or 1, as in SQL Server (bit + 1).
CREATE OR REPLACE FUNCTION standin.bit_plus(a boolean, b integer) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT a::integer + b $$;
CREATE OR REPLACE FUNCTION standin.plus_bit(a integer, b boolean) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT a + b::integer $$;
CREATE OR REPLACE FUNCTION standin.bit_minus(a boolean, b integer) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT a::integer - b $$;
CREATE OR REPLACE FUNCTION standin.bit_times(a boolean, b integer) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT a::integer * b $$;
DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'boolean'::regtype) THEN
    CREATE OPERATOR public.+ (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = standin.bit_plus);
    CREATE OPERATOR public.+ (LEFTARG = integer, RIGHTARG = boolean, FUNCTION = standin.plus_bit);
    CREATE OPERATOR public.- (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = standin.bit_minus);
    CREATE OPERATOR public.* (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = standin.bit_times);
  END IF;
END $$;
-- A bit value (boolean) goes into smallint and int columns as 0 or 1, and compares with them, as SQL Server converts it.
CREATE OR REPLACE FUNCTION standin.bit_smallint(a boolean) RETURNS smallint LANGUAGE sql IMMUTABLE AS $$ SELECT a::integer::smallint $$;
CREATE OR REPLACE FUNCTION standin.smallint_eq_bit(a smallint, b boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a = b::integer $$;
CREATE OR REPLACE FUNCTION standin.bit_eq_smallint(a boolean, b smallint) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a::integer = b $$;
CREATE OR REPLACE FUNCTION standin.smallint_ne_bit(a smallint, b boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT a <> b::integer $$;
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'bool'::regtype AND casttarget = 'int4'::regtype;
DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_cast WHERE castsource = 'bool'::regtype AND casttarget = 'int2'::regtype) THEN
    CREATE CAST (boolean AS smallint) WITH FUNCTION standin.bit_smallint(boolean) AS ASSIGNMENT;
  END IF;
  IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '=' AND oprleft = 'int2'::regtype AND oprright = 'bool'::regtype) THEN
    CREATE OPERATOR public.= (LEFTARG = smallint, RIGHTARG = boolean, FUNCTION = standin.smallint_eq_bit);
    CREATE OPERATOR public.= (LEFTARG = boolean, RIGHTARG = smallint, FUNCTION = standin.bit_eq_smallint);
    CREATE OPERATOR public.<> (LEFTARG = smallint, RIGHTARG = boolean, FUNCTION = standin.smallint_ne_bit);
  END IF;
END $$;
