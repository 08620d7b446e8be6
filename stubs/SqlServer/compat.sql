-- Stand-in for Microsoft SQL Server (MiteRio): what each PostgreSQL database needs so that translated T-SQL
-- behaves as on SQL Server: the case-insensitive collation, T-SQL built-in functions, string/number comparison
-- and "+" concatenation operators, LIKE without case, and the catalog views sys.tables/sys.columns/sysobjects/syscolumns.
-- Sessions run with search_path = public, mssql, pg_catalog, so objects here win over pg_catalog's of the same signature.
-- Run by the stand-in when a database lacks it or has an older version (see mssql.compat_version()).
CREATE SCHEMA IF NOT EXISTS mssql;
CREATE SCHEMA IF NOT EXISTS sys;

DO $$
BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_collation c JOIN pg_namespace n ON n.oid = c.collnamespace
                 WHERE n.nspname = 'mssql' AND c.collname = 'ci') THEN
    -- Japanese_CI_AS-like: case- and width-insensitive, spaces (so trailing spaces) ignored
    CREATE COLLATION mssql.ci (provider = icu, locale = 'und-u-ka-shifted-kv-space-ks-level2', deterministic = false);
  END IF;
  IF NOT EXISTS (SELECT 1 FROM pg_type t JOIN pg_namespace n ON n.oid = t.typnamespace
                 WHERE n.nspname = 'mssql' AND t.typname = 'bit') THEN
    CREATE DOMAIN mssql.bit AS smallint;
  END IF;
  IF NOT EXISTS (SELECT 1 FROM pg_type t JOIN pg_namespace n ON n.oid = t.typnamespace
                 WHERE n.nspname = 'mssql' AND t.typname = 'tinyint') THEN
    CREATE DOMAIN mssql.tinyint AS smallint;
  END IF;
END $$;

-- Names as the T-SQL DDL spelt them (PostgreSQL folds them to lower case); col = '' for the table itself.
CREATE TABLE IF NOT EXISTS mssql.names (tbl text NOT NULL, col text NOT NULL, name text NOT NULL, sqltype text NOT NULL DEFAULT '',
                                        PRIMARY KEY (tbl, col));

-- ---------------------------------------------------------------- functions
CREATE OR REPLACE FUNCTION mssql.getdate() RETURNS timestamp(3) LANGUAGE sql VOLATILE AS $$ SELECT clock_timestamp()::timestamp(3) $$;
CREATE OR REPLACE FUNCTION mssql.sysdatetime() RETURNS timestamp LANGUAGE sql VOLATILE AS $$ SELECT clock_timestamp()::timestamp $$;
CREATE OR REPLACE FUNCTION mssql.getutcdate() RETURNS timestamp(3) LANGUAGE sql VOLATILE AS $$ SELECT (clock_timestamp() AT TIME ZONE 'UTC')::timestamp(3) $$;

-- text that reads as a number, else NULL
CREATE OR REPLACE FUNCTION mssql.tonum(text) RETURNS numeric LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN ($1 COLLATE "C") ~ '^\s*[-+]?([0-9]+\.?[0-9]*|\.[0-9]+)([eE][-+]?[0-9]+)?\s*$' THEN btrim($1 COLLATE "C")::numeric END $$;

CREATE OR REPLACE FUNCTION mssql.len(text) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT length(rtrim($1, ' ')) $$;
CREATE OR REPLACE FUNCTION mssql.len(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT length($1::text) $$;
CREATE OR REPLACE FUNCTION mssql.datalength(text) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT octet_length($1) $$;
CREATE OR REPLACE FUNCTION mssql.space(integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT repeat(' ', greatest($1, 0)) $$;
CREATE OR REPLACE FUNCTION mssql.replicate(text, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT repeat($1, greatest($2, 0)) $$;
CREATE OR REPLACE FUNCTION mssql.isnumeric(text) RETURNS integer LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN ($1 COLLATE "C") ~ '^\s*[-+]?([0-9]+\.?[0-9]*|\.[0-9]+)([eE][-+]?[0-9]+)?\s*$' THEN 1 ELSE 0 END $$;
CREATE OR REPLACE FUNCTION mssql.isnumeric(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT CASE WHEN $1 IS NULL THEN 0 ELSE 1 END $$;
CREATE OR REPLACE FUNCTION mssql.charindex(text, text) RETURNS integer LANGUAGE sql IMMUTABLE AS
$$ SELECT strpos(lower($2) COLLATE "C", lower($1) COLLATE "C") $$;
CREATE OR REPLACE FUNCTION mssql.charindex(text, text, integer) RETURNS integer LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN strpos(substr(lower($2) COLLATE "C", greatest($3, 1)), lower($1) COLLATE "C") = 0 THEN 0
               ELSE strpos(substr(lower($2) COLLATE "C", greatest($3, 1)), lower($1) COLLATE "C") + greatest($3, 1) - 1 END $$;
CREATE OR REPLACE FUNCTION mssql.replace(text, text, text) RETURNS text LANGUAGE sql IMMUTABLE AS
$$ SELECT pg_catalog.replace($1 COLLATE "C", $2 COLLATE "C", $3 COLLATE "C") $$;
CREATE OR REPLACE FUNCTION mssql.ltrim(numeric) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT $1::text $$;
CREATE OR REPLACE FUNCTION mssql.rtrim(numeric) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT $1::text $$;
CREATE OR REPLACE FUNCTION mssql.rtrim(text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT pg_catalog.rtrim($1, ' ') $$;
CREATE OR REPLACE FUNCTION mssql.ltrim(text) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT pg_catalog.ltrim($1, ' ') $$;
CREATE OR REPLACE FUNCTION mssql.left(numeric, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT pg_catalog.left($1::text, $2) $$;
CREATE OR REPLACE FUNCTION mssql.right(numeric, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT pg_catalog.right($1::text, $2) $$;
CREATE OR REPLACE FUNCTION mssql.substring(numeric, integer, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT substr($1::text, $2, $3) $$;
CREATE OR REPLACE FUNCTION mssql.square(double precision) RETURNS double precision LANGUAGE sql IMMUTABLE AS $$ SELECT $1 * $1 $$;
CREATE OR REPLACE FUNCTION mssql.newid() RETURNS uuid LANGUAGE sql VOLATILE AS $$ SELECT gen_random_uuid() $$;
CREATE OR REPLACE FUNCTION mssql.db_name() RETURNS text LANGUAGE sql STABLE AS $$ SELECT current_database()::text $$;
CREATE OR REPLACE FUNCTION mssql.object_id(text) RETURNS integer LANGUAGE sql STABLE AS
$$ SELECT to_regclass(lower(regexp_replace(regexp_replace($1 COLLATE "C", '[\[\]]', '', 'g'), '^.*\.', '')))::oid::integer $$;
CREATE OR REPLACE FUNCTION mssql.object_id(text, text) RETURNS integer LANGUAGE sql STABLE AS $$ SELECT mssql.object_id($1) $$;

-- ROUND(x, n) and ROUND(x, n, f): f <> 0 truncates
CREATE OR REPLACE FUNCTION mssql.round(numeric, integer, integer) RETURNS numeric LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN $3 = 0 THEN round($1, $2) ELSE trunc($1, $2) END $$;
CREATE OR REPLACE FUNCTION mssql.round(double precision, integer) RETURNS double precision LANGUAGE sql IMMUTABLE AS
$$ SELECT round($1::numeric, $2)::double precision $$;
CREATE OR REPLACE FUNCTION mssql.round(double precision, integer, integer) RETURNS double precision LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN $3 = 0 THEN round($1::numeric, $2) ELSE trunc($1::numeric, $2) END::double precision $$;

-- dates
CREATE OR REPLACE FUNCTION mssql.datepart_name(text) RETURNS text LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE lower($1 COLLATE "C")
    WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'year' THEN 'year'
    WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter' WHEN 'quarter' THEN 'quarter'
    WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month' WHEN 'month' THEN 'month'
    WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'day' THEN 'day'
    WHEN 'dy' THEN 'doy' WHEN 'y' THEN 'doy' WHEN 'dayofyear' THEN 'doy'
    WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week' WHEN 'week' THEN 'week'
    WHEN 'dw' THEN 'dow' WHEN 'weekday' THEN 'dow'
    WHEN 'hh' THEN 'hour' WHEN 'hour' THEN 'hour'
    WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute' WHEN 'minute' THEN 'minute'
    WHEN 'ss' THEN 'second' WHEN 's' THEN 'second' WHEN 'second' THEN 'second'
    WHEN 'ms' THEN 'millisecond' WHEN 'millisecond' THEN 'millisecond'
    ELSE lower($1 COLLATE "C") END $$;
CREATE OR REPLACE FUNCTION mssql.dateadd(text, numeric, timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE mssql.datepart_name($1)
    WHEN 'year' THEN $3 + make_interval(years => trunc($2)::int)
    WHEN 'quarter' THEN $3 + make_interval(months => 3 * trunc($2)::int)
    WHEN 'month' THEN $3 + make_interval(months => trunc($2)::int)
    WHEN 'week' THEN $3 + make_interval(days => 7 * trunc($2)::int)
    WHEN 'hour' THEN $3 + make_interval(hours => trunc($2)::int)
    WHEN 'minute' THEN $3 + make_interval(mins => trunc($2)::int)
    WHEN 'second' THEN $3 + make_interval(secs => trunc($2))
    WHEN 'millisecond' THEN $3 + make_interval(secs => trunc($2) / 1000)
    ELSE $3 + make_interval(days => trunc($2)::int) END $$;
CREATE OR REPLACE FUNCTION mssql.dateadd(text, numeric, text) RETURNS timestamp LANGUAGE sql STABLE AS
$$ SELECT mssql.dateadd($1, $2, ($3 COLLATE "C")::timestamp) $$;
CREATE OR REPLACE FUNCTION mssql.datediff(text, timestamp, timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS
$$ SELECT (CASE mssql.datepart_name($1)
    WHEN 'year' THEN extract(year FROM $3) - extract(year FROM $2)
    WHEN 'quarter' THEN (extract(year FROM $3) * 4 + extract(quarter FROM $3)) - (extract(year FROM $2) * 4 + extract(quarter FROM $2))
    WHEN 'month' THEN (extract(year FROM $3) * 12 + extract(month FROM $3)) - (extract(year FROM $2) * 12 + extract(month FROM $2))
    WHEN 'week' THEN ((date_trunc('day', $3)::date - extract(dow FROM $3)::int) - (date_trunc('day', $2)::date - extract(dow FROM $2)::int)) / 7
    WHEN 'hour' THEN extract(epoch FROM date_trunc('hour', $3) - date_trunc('hour', $2)) / 3600
    WHEN 'minute' THEN extract(epoch FROM date_trunc('minute', $3) - date_trunc('minute', $2)) / 60
    WHEN 'second' THEN extract(epoch FROM date_trunc('second', $3) - date_trunc('second', $2))
    WHEN 'millisecond' THEN extract(epoch FROM $3 - $2) * 1000
    ELSE $3::date - $2::date END)::integer $$;
CREATE OR REPLACE FUNCTION mssql.datediff(text, text, text) RETURNS integer LANGUAGE sql STABLE AS
$$ SELECT mssql.datediff($1, ($2 COLLATE "C")::timestamp, ($3 COLLATE "C")::timestamp) $$;
CREATE OR REPLACE FUNCTION mssql.datepart(text, timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE mssql.datepart_name($1) WHEN 'dow' THEN extract(dow FROM $2)::int + 1
    ELSE date_part(mssql.datepart_name($1), $2)::int END $$;
CREATE OR REPLACE FUNCTION mssql.year(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT extract(year FROM $1)::int $$;
CREATE OR REPLACE FUNCTION mssql.month(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT extract(month FROM $1)::int $$;
CREATE OR REPLACE FUNCTION mssql.day(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT extract(day FROM $1)::int $$;
CREATE OR REPLACE FUNCTION mssql.isdate(text) RETURNS integer LANGUAGE plpgsql STABLE AS
$$ BEGIN IF $1 IS NULL OR btrim($1) = '' THEN RETURN 0; END IF; PERFORM ($1 COLLATE "C")::timestamp; RETURN 1;
   EXCEPTION WHEN others THEN RETURN 0; END $$;

-- CONVERT(type, x, style) of a date to text
CREATE OR REPLACE FUNCTION mssql.convert_style(timestamp, integer) RETURNS text LANGUAGE sql IMMUTABLE AS
$$ SELECT to_char($1, CASE $2
    WHEN 1 THEN 'MM/DD/YY' WHEN 101 THEN 'MM/DD/YYYY' WHEN 2 THEN 'YY.MM.DD' WHEN 102 THEN 'YYYY.MM.DD'
    WHEN 3 THEN 'DD/MM/YY' WHEN 103 THEN 'DD/MM/YYYY' WHEN 4 THEN 'DD.MM.YY' WHEN 104 THEN 'DD.MM.YYYY'
    WHEN 5 THEN 'DD-MM-YY' WHEN 105 THEN 'DD-MM-YYYY' WHEN 8 THEN 'HH24:MI:SS' WHEN 108 THEN 'HH24:MI:SS'
    WHEN 10 THEN 'MM-DD-YY' WHEN 110 THEN 'MM-DD-YYYY' WHEN 11 THEN 'YY/MM/DD' WHEN 111 THEN 'YYYY/MM/DD'
    WHEN 12 THEN 'YYMMDD' WHEN 112 THEN 'YYYYMMDD' WHEN 14 THEN 'HH24:MI:SS:MS' WHEN 114 THEN 'HH24:MI:SS:MS'
    WHEN 20 THEN 'YYYY-MM-DD HH24:MI:SS' WHEN 120 THEN 'YYYY-MM-DD HH24:MI:SS'
    WHEN 21 THEN 'YYYY-MM-DD HH24:MI:SS.MS' WHEN 121 THEN 'YYYY-MM-DD HH24:MI:SS.MS'
    WHEN 23 THEN 'YYYY-MM-DD' WHEN 126 THEN 'YYYY-MM-DD"T"HH24:MI:SS.MS'
    ELSE 'YYYY-MM-DD HH24:MI:SS.MS' END) $$;
CREATE OR REPLACE FUNCTION mssql.convert_style(text, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT $1 $$;
CREATE OR REPLACE FUNCTION mssql.convert_style(numeric, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT $1::text $$;
CREATE OR REPLACE FUNCTION mssql.convert_style(double precision, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$ SELECT $1::text $$;

-- CAST(x AS int) truncates as SQL Server does
CREATE OR REPLACE FUNCTION mssql.to_int(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT trunc($1)::integer $$;
CREATE OR REPLACE FUNCTION mssql.to_int(double precision) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT trunc($1)::integer $$;
CREATE OR REPLACE FUNCTION mssql.to_int(text) RETURNS integer LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN btrim($1 COLLATE "C") = '' THEN 0 ELSE btrim($1 COLLATE "C")::integer END $$;
CREATE OR REPLACE FUNCTION mssql.to_int(boolean) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT $1::integer $$;
CREATE OR REPLACE FUNCTION mssql.to_bigint(numeric) RETURNS bigint LANGUAGE sql IMMUTABLE AS $$ SELECT trunc($1)::bigint $$;
CREATE OR REPLACE FUNCTION mssql.to_bigint(double precision) RETURNS bigint LANGUAGE sql IMMUTABLE AS $$ SELECT trunc($1)::bigint $$;
CREATE OR REPLACE FUNCTION mssql.to_bigint(text) RETURNS bigint LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN btrim($1 COLLATE "C") = '' THEN 0 ELSE btrim($1 COLLATE "C")::bigint END $$;

-- ---------------------------------------------------------------- operators
-- string <op> number compares as numbers (SQL Server converts the string to the number's type)
CREATE OR REPLACE FUNCTION mssql.tn_eq(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT mssql.tonum($1) = $2 $$;
CREATE OR REPLACE FUNCTION mssql.tn_ne(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT mssql.tonum($1) <> $2 $$;
CREATE OR REPLACE FUNCTION mssql.tn_lt(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT mssql.tonum($1) < $2 $$;
CREATE OR REPLACE FUNCTION mssql.tn_le(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT mssql.tonum($1) <= $2 $$;
CREATE OR REPLACE FUNCTION mssql.tn_gt(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT mssql.tonum($1) > $2 $$;
CREATE OR REPLACE FUNCTION mssql.tn_ge(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT mssql.tonum($1) >= $2 $$;
CREATE OR REPLACE FUNCTION mssql.nt_eq(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT $1 = mssql.tonum($2) $$;
CREATE OR REPLACE FUNCTION mssql.nt_ne(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT $1 <> mssql.tonum($2) $$;
CREATE OR REPLACE FUNCTION mssql.nt_lt(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT $1 < mssql.tonum($2) $$;
CREATE OR REPLACE FUNCTION mssql.nt_le(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT $1 <= mssql.tonum($2) $$;
CREATE OR REPLACE FUNCTION mssql.nt_gt(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT $1 > mssql.tonum($2) $$;
CREATE OR REPLACE FUNCTION mssql.nt_ge(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS $$ SELECT $1 >= mssql.tonum($2) $$;
-- "+" of two strings concatenates (NULL stays NULL)
CREATE OR REPLACE FUNCTION mssql.concat2(text, text) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT $1 || $2 $$;
-- datetime +/- number of days
CREATE OR REPLACE FUNCTION mssql.ts_add(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ SELECT $1 + make_interval(secs => $2 * 86400) $$;
CREATE OR REPLACE FUNCTION mssql.ts_sub(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$ SELECT $1 - make_interval(secs => $2 * 86400) $$;
-- LIKE: case-insensitive, no escape character (T-SQL has none by default)
CREATE OR REPLACE FUNCTION mssql.like(text, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS
$$ SELECT ($1 COLLATE "C") ILIKE ($2 COLLATE "C") ESCAPE '' $$;
CREATE OR REPLACE FUNCTION mssql.notlike(text, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS
$$ SELECT NOT (($1 COLLATE "C") ILIKE ($2 COLLATE "C") ESCAPE '') $$;
CREATE OR REPLACE FUNCTION mssql.bplike(bpchar, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS
$$ SELECT ($1::text COLLATE "C") ILIKE ($2 COLLATE "C") ESCAPE '' $$;
CREATE OR REPLACE FUNCTION mssql.bpnotlike(bpchar, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS
$$ SELECT NOT (($1::text COLLATE "C") ILIKE ($2 COLLATE "C") ESCAPE '') $$;
CREATE OR REPLACE FUNCTION mssql.numlike(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS
$$ SELECT ($1::text COLLATE "C") ILIKE ($2 COLLATE "C") ESCAPE '' $$;
CREATE OR REPLACE FUNCTION mssql.numnotlike(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS
$$ SELECT NOT (($1::text COLLATE "C") ILIKE ($2 COLLATE "C") ESCAPE '') $$;

DO $$
DECLARE
  ops text[] := ARRAY[
    '=,text,numeric,tn_eq', '<>,text,numeric,tn_ne', '<,text,numeric,tn_lt', '<=,text,numeric,tn_le', '>,text,numeric,tn_gt', '>=,text,numeric,tn_ge',
    '=,numeric,text,nt_eq', '<>,numeric,text,nt_ne', '<,numeric,text,nt_lt', '<=,numeric,text,nt_le', '>,numeric,text,nt_gt', '>=,numeric,text,nt_ge',
    '+,text,text,concat2', '+,timestamp,numeric,ts_add', '-,timestamp,numeric,ts_sub',
    '~~,text,text,like', '!~~,text,text,notlike', '~~,bpchar,text,bplike', '!~~,bpchar,text,bpnotlike',
    '~~,numeric,text,numlike', '!~~,numeric,text,numnotlike'];
  o text;
  p text[];
BEGIN
  FOREACH o IN ARRAY ops LOOP
    p := string_to_array(o, ',');
    IF NOT EXISTS (SELECT 1 FROM pg_operator op JOIN pg_namespace n ON n.oid = op.oprnamespace
                   WHERE n.nspname = 'mssql' AND op.oprname = p[1]
                     AND op.oprleft = p[2]::regtype AND op.oprright = p[3]::regtype) THEN
      EXECUTE format('CREATE OPERATOR mssql.%s (LEFTARG = %s, RIGHTARG = %s, FUNCTION = mssql.%s)', p[1], p[2], p[3], p[4]);
    END IF;
  END LOOP;
END $$;

-- ---------------------------------------------------------------- catalog views
CREATE OR REPLACE FUNCTION mssql.type_id(regtype, integer) RETURNS integer LANGUAGE sql STABLE AS
$$ SELECT CASE format_type($1, $2)
    WHEN 'integer' THEN 56 WHEN 'smallint' THEN 52 WHEN 'bigint' THEN 127 WHEN 'mssql.tinyint' THEN 48 WHEN 'mssql.bit' THEN 104
    WHEN 'boolean' THEN 104 WHEN 'double precision' THEN 62 WHEN 'real' THEN 59 WHEN 'date' THEN 40 WHEN 'text' THEN 35
    WHEN 'bytea' THEN 165 WHEN 'uuid' THEN 36
    ELSE CASE WHEN format_type($1, $2) LIKE 'numeric%' THEN 106 WHEN format_type($1, $2) LIKE 'timestamp%' THEN 61
              WHEN format_type($1, $2) LIKE 'character varying%' THEN 231 WHEN format_type($1, $2) LIKE 'character%' THEN 239
              ELSE 231 END END $$;

CREATE OR REPLACE VIEW sys.tables AS
  SELECT (coalesce(n.name, c.relname::text) COLLATE mssql.ci) AS name, c.oid::integer AS object_id, 1 AS schema_id,
         'U'::text AS type, 'USER_TABLE'::text AS type_desc
  FROM pg_class c JOIN pg_namespace s ON s.oid = c.relnamespace
       LEFT JOIN mssql.names n ON n.tbl = c.relname::text AND n.col = ''
  WHERE s.nspname = 'public' AND c.relkind IN ('r', 'p');
CREATE OR REPLACE VIEW sys.objects AS
  SELECT name, object_id, schema_id, type, type_desc FROM sys.tables;
CREATE OR REPLACE VIEW sys.columns AS
  SELECT a.attrelid::integer AS object_id, (coalesce(n.name, a.attname::text) COLLATE mssql.ci) AS name, a.attnum::integer AS column_id,
         mssql.type_id(a.atttypid, a.atttypmod) AS system_type_id, mssql.type_id(a.atttypid, a.atttypmod) AS user_type_id,
         CASE WHEN a.atttypmod > 4 AND format_type(a.atttypid, a.atttypmod) LIKE 'char%' THEN (a.atttypmod - 4) * 2 ELSE a.attlen END::smallint AS max_length,
         CASE WHEN a.atttypid = 'numeric'::regtype AND a.atttypmod > 4 THEN ((a.atttypmod - 4) >> 16) ELSE 0 END::smallint AS precision,
         CASE WHEN a.atttypid = 'numeric'::regtype AND a.atttypmod > 4 THEN ((a.atttypmod - 4) & 65535) ELSE 0 END::smallint AS scale,
         (NOT a.attnotnull) AS is_nullable, false AS is_identity
  FROM pg_attribute a JOIN pg_class c ON c.oid = a.attrelid JOIN pg_namespace s ON s.oid = c.relnamespace
       LEFT JOIN mssql.names n ON n.tbl = c.relname::text AND n.col = a.attname::text
  WHERE s.nspname = 'public' AND c.relkind IN ('r', 'p') AND a.attnum > 0 AND NOT a.attisdropped;
CREATE OR REPLACE VIEW mssql.sysobjects AS
  SELECT name, object_id AS id, 'U'::text AS xtype, 'U'::text AS type, 1 AS uid FROM sys.tables;
CREATE OR REPLACE VIEW mssql.syscolumns AS
  SELECT object_id AS id, name, column_id AS colid, system_type_id AS xtype, max_length AS length,
         precision AS prec, scale, CASE WHEN is_nullable THEN 1 ELSE 0 END AS isnullable FROM sys.columns;

CREATE OR REPLACE FUNCTION mssql.compat_version() RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT 1 $$;
