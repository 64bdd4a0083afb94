-- Stand-in for SQL Server: PostgreSQL functions, operators and catalog views that translated T-SQL relies on (run once per database).
CREATE SCHEMA IF NOT EXISTS sys;
CREATE SCHEMA IF NOT EXISTS msdb;
DO $$ BEGIN
  UPDATE pg_cast SET castcontext = 'a' WHERE (castsource, casttarget) IN (('int4'::regtype, 'bool'::regtype), ('bool'::regtype, 'int4'::regtype));
EXCEPTION WHEN insufficient_privilege THEN RAISE NOTICE 'bit assignment casts need a superuser';
END $$;

CREATE OR REPLACE FUNCTION public.tsql_bool_int(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)';
CREATE OR REPLACE FUNCTION public.tsql_bool_int_ne(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> ($2 <> 0)';
CREATE OR REPLACE FUNCTION public.tsql_int_bool(integer, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $2 = ($1 <> 0)';
CREATE OR REPLACE FUNCTION public.tsql_int_bool_ne(integer, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $2 <> ($1 <> 0)';
CREATE OR REPLACE FUNCTION public.tsql_ts_add(timestamp, timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$SELECT $1 + ($2 - timestamp '1900-01-01')$$;
CREATE OR REPLACE FUNCTION public.tsql_ts_days(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$SELECT $1 + $2 * interval '1 day'$$;
DO $$ DECLARE o text[]; BEGIN
  FOREACH o SLICE 1 IN ARRAY ARRAY[['=', 'boolean', 'integer', 'tsql_bool_int'], ['<>', 'boolean', 'integer', 'tsql_bool_int_ne'],
      ['=', 'integer', 'boolean', 'tsql_int_bool'], ['<>', 'integer', 'boolean', 'tsql_int_bool_ne'], ['+', 'text', 'text', 'textcat'],
      ['+', 'timestamp', 'timestamp', 'tsql_ts_add'], ['+', 'timestamp', 'numeric', 'tsql_ts_days']] LOOP
    IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = o[1] AND oprleft = o[2]::regtype AND oprright = o[3]::regtype) THEN
      EXECUTE format('CREATE OPERATOR public.%s (LEFTARG = %s, RIGHTARG = %s, FUNCTION = %s)', o[1], o[2], o[3], o[4]);
    END IF;
  END LOOP;
END $$;

CREATE OR REPLACE FUNCTION public.getdate() RETURNS timestamp LANGUAGE sql VOLATILE AS 'SELECT clock_timestamp()::timestamp(3)';
-- CAST(x AS DATETIME): '' is 1900-01-01 00:00 and a time of day falls on that date.
CREATE OR REPLACE FUNCTION public.datetime(text) RETURNS timestamp LANGUAGE sql STABLE AS $$SELECT CASE WHEN trim($1) = '' THEN timestamp '1900-01-01' ELSE $1::timestamp END$$;
CREATE OR REPLACE FUNCTION public.datetime(timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION public.datetime(timestamptz) RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT $1::timestamp';
CREATE OR REPLACE FUNCTION public.datetime(date) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT $1::timestamp';
CREATE OR REPLACE FUNCTION public.datetime(time) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$SELECT date '1900-01-01' + $1$$;
CREATE OR REPLACE FUNCTION public.datetime(numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$SELECT timestamp '1900-01-01' + $1 * interval '1 day'$$;

CREATE OR REPLACE FUNCTION public.isnull(anycompatible, anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE OR REPLACE FUNCTION public.isnull(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2 <> 0)';
CREATE OR REPLACE FUNCTION public.isnull(time, text) RETURNS time LANGUAGE sql IMMUTABLE AS $$SELECT coalesce($1, CASE WHEN trim($2) = '' THEN time '00:00' ELSE $2::time END)$$;


CREATE OR REPLACE FUNCTION sys.unit(text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
SELECT CASE lower($1) WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter' WHEN 'mm' THEN 'month'
  WHEN 'm' THEN 'month' WHEN 'dy' THEN 'dayofyear' WHEN 'y' THEN 'dayofyear' WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'wk' THEN 'week'
  WHEN 'ww' THEN 'week' WHEN 'dw' THEN 'weekday' WHEN 'w' THEN 'weekday' WHEN 'hh' THEN 'hour' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute'
  WHEN 'ss' THEN 'second' WHEN 's' THEN 'second' WHEN 'ms' THEN 'millisecond' ELSE lower($1) END$$;
CREATE OR REPLACE FUNCTION public.dateadd(text, double precision, timestamp) RETURNS timestamp LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE n int := trunc($2); BEGIN
  RETURN $3 + CASE sys.unit($1) WHEN 'year' THEN make_interval(years => n) WHEN 'quarter' THEN make_interval(months => 3 * n)
    WHEN 'month' THEN make_interval(months => n) WHEN 'week' THEN make_interval(days => 7 * n) WHEN 'hour' THEN make_interval(hours => n)
    WHEN 'minute' THEN make_interval(mins => n) WHEN 'second' THEN make_interval(secs => n) WHEN 'millisecond' THEN make_interval(secs => n / 1000.0)
    WHEN 'day' THEN make_interval(days => n) WHEN 'dayofyear' THEN make_interval(days => n) WHEN 'weekday' THEN make_interval(days => n)
    ELSE NULL END;
END $$;
CREATE OR REPLACE FUNCTION public.datepart(text, timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
SELECT CASE sys.unit($1) WHEN 'year' THEN extract(year FROM $2) WHEN 'quarter' THEN extract(quarter FROM $2) WHEN 'month' THEN extract(month FROM $2)
  WHEN 'dayofyear' THEN extract(doy FROM $2) WHEN 'day' THEN extract(day FROM $2) WHEN 'weekday' THEN extract(dow FROM $2) + 1
  WHEN 'week' THEN (extract(doy FROM $2) + extract(dow FROM date_trunc('year', $2)) - 1)::int / 7 + 1
  WHEN 'hour' THEN extract(hour FROM $2) WHEN 'minute' THEN extract(minute FROM $2) WHEN 'second' THEN floor(extract(second FROM $2))
  WHEN 'millisecond' THEN floor(extract(milliseconds FROM $2))::int % 1000 END::int$$;
CREATE OR REPLACE FUNCTION public.datepart(text, time) RETURNS int LANGUAGE sql IMMUTABLE AS $$SELECT datepart($1, date '1900-01-01' + $2)$$;
CREATE OR REPLACE FUNCTION public.datediff(text, timestamp, timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
SELECT CASE sys.unit($1) WHEN 'year' THEN datepart('year', $3) - datepart('year', $2)
  WHEN 'quarter' THEN (datepart('year', $3) * 4 + datepart('quarter', $3)) - (datepart('year', $2) * 4 + datepart('quarter', $2))
  WHEN 'month' THEN (datepart('year', $3) * 12 + datepart('month', $3)) - (datepart('year', $2) * 12 + datepart('month', $2))
  WHEN 'week' THEN (($3::date - extract(dow FROM $3)::int) - ($2::date - extract(dow FROM $2)::int)) / 7
  WHEN 'hour' THEN (extract(epoch FROM date_trunc('hour', $3)) - extract(epoch FROM date_trunc('hour', $2)))::bigint / 3600
  WHEN 'minute' THEN (extract(epoch FROM date_trunc('minute', $3)) - extract(epoch FROM date_trunc('minute', $2)))::bigint / 60
  WHEN 'second' THEN (extract(epoch FROM date_trunc('second', $3)) - extract(epoch FROM date_trunc('second', $2)))::bigint
  WHEN 'millisecond' THEN (extract(epoch FROM date_trunc('milliseconds', $3)) * 1000 - extract(epoch FROM date_trunc('milliseconds', $2)) * 1000)::bigint
  ELSE $3::date - $2::date END::int$$;
-- CONVERT(varchar, x, style) for the date styles.
CREATE OR REPLACE FUNCTION sys.convert_style(timestamp, int) RETURNS text LANGUAGE sql IMMUTABLE AS $$
SELECT to_char($1, CASE $2 WHEN 101 THEN 'MM/DD/YYYY' WHEN 102 THEN 'YYYY.MM.DD' WHEN 103 THEN 'DD/MM/YYYY' WHEN 104 THEN 'DD.MM.YYYY'
  WHEN 105 THEN 'DD-MM-YYYY' WHEN 108 THEN 'HH24:MI:SS' WHEN 110 THEN 'MM-DD-YYYY' WHEN 111 THEN 'YYYY/MM/DD' WHEN 112 THEN 'YYYYMMDD'
  WHEN 23 THEN 'YYYY-MM-DD' WHEN 120 THEN 'YYYY-MM-DD HH24:MI:SS' ELSE 'YYYY-MM-DD HH24:MI:SS.MS' END)$$;
CREATE OR REPLACE FUNCTION sys.convert_style(text, int) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1';

CREATE OR REPLACE FUNCTION public.len(text) RETURNS int LANGUAGE sql IMMUTABLE AS $$SELECT length(rtrim($1, ' '))$$;
CREATE OR REPLACE FUNCTION public.charindex(text, text, int DEFAULT 1) RETURNS int LANGUAGE sql IMMUTABLE AS $$
SELECT CASE WHEN strpos(substr($2, greatest($3, 1)), $1) = 0 THEN 0 ELSE strpos(substr($2, greatest($3, 1)), $1) + greatest($3, 1) - 1 END$$;
CREATE OR REPLACE FUNCTION public.newid() RETURNS uuid LANGUAGE sql VOLATILE AS 'SELECT gen_random_uuid()';
CREATE OR REPLACE FUNCTION public.scope_identity() RETURNS numeric LANGUAGE plpgsql VOLATILE AS $$
BEGIN RETURN lastval(); EXCEPTION WHEN object_not_in_prerequisite_state THEN RETURN NULL; END $$;
CREATE OR REPLACE FUNCTION public.serverproperty(text) RETURNS text LANGUAGE sql STABLE AS $$
SELECT CASE lower($1) WHEN 'engineedition' THEN '3' WHEN 'edition' THEN 'Developer Edition (64-bit)' WHEN 'servername' THEN inet_server_addr()::text END$$;

-- Names: PostgreSQL holds folded names; the comment of a table or column keeps the name as the script wrote it.
CREATE OR REPLACE FUNCTION sys.dbname(name) RETURNS text LANGUAGE sql IMMUTABLE AS $$SELECT CASE WHEN $1 = 'postgres' THEN 'master' ELSE $1::text END$$;
CREATE OR REPLACE FUNCTION public.db_id(text) RETURNS int LANGUAGE sql STABLE AS 'SELECT oid::int FROM pg_database WHERE lower(sys.dbname(datname)) = lower($1)';
CREATE OR REPLACE FUNCTION public.db_id() RETURNS int LANGUAGE sql STABLE AS 'SELECT oid::int FROM pg_database WHERE datname = current_database()';
CREATE OR REPLACE FUNCTION public.db_name(int) RETURNS text LANGUAGE sql STABLE AS 'SELECT sys.dbname(datname) FROM pg_database WHERE oid = $1';
CREATE OR REPLACE FUNCTION public.db_name() RETURNS text LANGUAGE sql STABLE AS 'SELECT sys.dbname(current_database())';
CREATE OR REPLACE FUNCTION sys.relation(text) RETURNS oid LANGUAGE sql STABLE AS $$
SELECT to_regclass(string_agg(quote_ident(lower(p)), '.')) FROM unnest(string_to_array(regexp_replace(regexp_replace($1, '^\[?dbo\]?\.', '', 'i'), '[\[\]"]', '', 'g'), '.')) p$$;
CREATE OR REPLACE FUNCTION public.object_id(text) RETURNS int LANGUAGE sql STABLE AS 'SELECT sys.relation($1)::int';
CREATE OR REPLACE FUNCTION sys.schemaname(name) RETURNS text LANGUAGE sql IMMUTABLE AS $$SELECT CASE WHEN $1 = 'public' THEN 'dbo' ELSE $1::text END$$;
CREATE OR REPLACE FUNCTION public.object_schema_name(int) RETURNS text LANGUAGE sql STABLE AS
  'SELECT sys.schemaname(n.nspname) FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace WHERE c.oid = $1::oid';
CREATE OR REPLACE FUNCTION sys.typeinfo(typ oid, typmod int, OUT name text, OUT max_length smallint, OUT "precision" smallint, OUT scale smallint)
LANGUAGE sql IMMUTABLE AS $$
SELECT CASE t WHEN 'int4' THEN 'int' WHEN 'int2' THEN 'smallint' WHEN 'int8' THEN 'bigint' WHEN 'bool' THEN 'bit' WHEN 'varchar' THEN 'nvarchar'
    WHEN 'text' THEN 'nvarchar' WHEN 'bpchar' THEN 'nchar' WHEN 'numeric' THEN 'decimal' WHEN 'timestamp' THEN 'datetime' WHEN 'float8' THEN 'float'
    WHEN 'float4' THEN 'real' WHEN 'bytea' THEN 'varbinary' WHEN 'uuid' THEN 'uniqueidentifier' WHEN 'timestamptz' THEN 'datetimeoffset' ELSE t END,
  (CASE WHEN t IN ('varchar', 'bpchar') THEN CASE WHEN typmod > 4 THEN (typmod - 4) * 2 WHEN typmod = -1 AND typ <> 0 THEN 8000 ELSE -1 END
    WHEN t IN ('text', 'bytea', 'xml') THEN -1 WHEN t = 'numeric' THEN CASE WHEN typmod < 4 OR (typmod - 4) >> 16 > 28 THEN 17
      WHEN (typmod - 4) >> 16 > 19 THEN 13 WHEN (typmod - 4) >> 16 > 9 THEN 9 ELSE 5 END
    WHEN t = 'date' THEN 3 WHEN t = 'time' THEN 5 WHEN t = 'uuid' THEN 16 WHEN t = 'bool' THEN 1 ELSE greatest(l, -1) END)::smallint,
  (CASE t WHEN 'int4' THEN 10 WHEN 'int2' THEN 5 WHEN 'int8' THEN 19 WHEN 'bool' THEN 1 WHEN 'float8' THEN 53 WHEN 'float4' THEN 24
    WHEN 'timestamp' THEN 23 WHEN 'date' THEN 10 WHEN 'time' THEN 16
    WHEN 'numeric' THEN CASE WHEN typmod < 4 THEN 38 ELSE (typmod - 4) >> 16 END ELSE 0 END)::smallint,
  (CASE WHEN t = 'numeric' AND typmod > 4 THEN (typmod - 4) & 65535 ELSE 0 END)::smallint
FROM (SELECT typname::text AS t, typlen AS l FROM pg_type WHERE oid = typ) x$$;
CREATE OR REPLACE FUNCTION public.col_length(text, text) RETURNS int LANGUAGE sql STABLE AS $$
SELECT (sys.typeinfo(atttypid, CASE WHEN atttypid = 'varchar'::regtype AND atttypmod = -1 THEN -2 ELSE atttypmod END)).max_length::int
FROM pg_attribute WHERE attrelid = sys.relation($1) AND attname = lower($2) AND NOT attisdropped$$;
CREATE OR REPLACE FUNCTION sys.row_count(oid) RETURNS bigint LANGUAGE plpgsql STABLE AS $$
DECLARE n bigint; BEGIN EXECUTE format('SELECT count(*) FROM %s', $1::regclass) INTO n; RETURN n; END $$;

CREATE OR REPLACE VIEW sys.schemas AS SELECT oid::int AS schema_id, sys.schemaname(nspname) AS name, nspowner::int AS principal_id
  FROM pg_namespace WHERE nspname NOT LIKE 'pg\_%';
CREATE OR REPLACE VIEW sys.objects AS
SELECT c.oid::int AS object_id, coalesce(obj_description(c.oid, 'pg_class'), c.relname::text) AS name, c.relnamespace::int AS schema_id,
  CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END::varchar(2) AS type, CASE c.relkind WHEN 'v' THEN 'VIEW' ELSE 'USER_TABLE' END AS type_desc,
  0 AS parent_object_id, false AS is_ms_shipped, NULL::timestamp AS create_date
FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
WHERE c.relkind IN ('r', 'v', 'p') AND n.nspname NOT IN ('pg_catalog', 'information_schema', 'sys', 'msdb') AND n.nspname NOT LIKE 'pg\_%';
CREATE OR REPLACE VIEW sys.tables AS SELECT object_id, name, schema_id, type, type_desc, is_ms_shipped, create_date FROM sys.objects WHERE type = 'U';
CREATE OR REPLACE VIEW sys.types AS
SELECT t.oid::int AS user_type_id, t.oid::int AS system_type_id, i.name, i.max_length, i.precision, i.scale, true AS is_nullable, false AS is_user_defined
FROM pg_type t, sys.typeinfo(t.oid, CASE WHEN t.typname = 'varchar' THEN -1 ELSE -2 END) i
WHERE t.typnamespace = 'pg_catalog'::regnamespace AND t.typtype = 'b' AND t.typname NOT LIKE '\_%';
CREATE OR REPLACE VIEW sys.columns AS
SELECT a.attrelid::int AS object_id, coalesce(col_description(a.attrelid, a.attnum), a.attname::text) AS name, a.attnum::int AS column_id,
  a.atttypid::int AS system_type_id, a.atttypid::int AS user_type_id, i.max_length, i.precision, i.scale, NOT a.attnotnull AS is_nullable,
  a.attidentity <> '' AS is_identity
FROM pg_attribute a JOIN sys.objects o ON o.object_id = a.attrelid::int, sys.typeinfo(a.atttypid, a.atttypmod) i
WHERE a.attnum > 0 AND NOT a.attisdropped;
CREATE OR REPLACE VIEW sys.indexes AS
SELECT o.object_id, CASE WHEN x.indexrelid IS NULL THEN 0 ELSE 1 END AS index_id, x.indexrelid::regclass::text AS name,
  CASE WHEN x.indexrelid IS NULL THEN 0 ELSE 1 END::smallint AS type
FROM sys.tables o LEFT JOIN pg_index x ON x.indrelid = o.object_id::oid AND x.indisprimary;
CREATE OR REPLACE VIEW sys.partitions AS
SELECT i.object_id::bigint AS partition_id, i.object_id, i.index_id, 1 AS partition_number, sys.row_count(i.object_id::oid) AS rows FROM sys.indexes i;
CREATE OR REPLACE VIEW sys.allocation_units AS
SELECT p.partition_id AS allocation_unit_id, 1::smallint AS type, p.partition_id AS container_id,
  (pg_total_relation_size(p.object_id::oid) / 8192)::int AS total_pages,
  ((pg_relation_size(p.object_id::oid) + pg_indexes_size(p.object_id::oid)) / 8192)::int AS used_pages,
  (pg_relation_size(p.object_id::oid) / 8192)::int AS data_pages
FROM sys.partitions p;
CREATE OR REPLACE VIEW sys.databases AS
SELECT sys.dbname(datname) AS name, oid::int AS database_id, NULL::timestamp AS create_date, 0::smallint AS state, 'ONLINE'::text AS state_desc,
  datcollate::text AS collation_name, 150::smallint AS compatibility_level
FROM pg_database WHERE NOT datistemplate;
CREATE OR REPLACE VIEW sys.sysdatabases AS
SELECT name, database_id::smallint AS dbid, create_date AS crdate, compatibility_level AS cmptlevel, ''::text AS filename FROM sys.databases;
CREATE OR REPLACE VIEW sys.dm_exec_sessions AS
SELECT pid AS session_id, usename::text AS login_name, backend_start::timestamp AS login_time, client_addr::text AS host_name,
  application_name::text AS program_name, state::text AS status, (SELECT oid::int FROM pg_database WHERE datname = a.datname) AS database_id
FROM pg_stat_activity a WHERE backend_type = 'client backend';
CREATE OR REPLACE VIEW sys.information_schema_tables AS
SELECT current_database()::text AS table_catalog, sys.schemaname(n.nspname) AS table_schema, o.name AS table_name,
  CASE o.type WHEN 'V' THEN 'VIEW' ELSE 'BASE TABLE' END AS table_type
FROM sys.objects o JOIN pg_namespace n ON n.oid = o.schema_id::oid;

CREATE TABLE IF NOT EXISTS msdb.sysdac_instances (instance_id uuid DEFAULT gen_random_uuid() PRIMARY KEY, instance_name text, type_name text,
  type_version text, description text, type_stream bytea, date_created timestamp DEFAULT getdate(), created_by text DEFAULT current_user,
  database_name text);

-- KILL, DROP LOGIN and DROP USER run with the rights of the role that set this database up.
CREATE OR REPLACE PROCEDURE sys.kill(int) LANGUAGE plpgsql SECURITY DEFINER AS $$
BEGIN IF NOT coalesce(pg_terminate_backend($1), false) THEN RAISE EXCEPTION 'Process ID % is not an active process ID.', $1; END IF; END $$;
CREATE OR REPLACE PROCEDURE sys.drop_login(text) LANGUAGE plpgsql SECURITY DEFINER AS $$
BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = $1) THEN
    RAISE EXCEPTION 'Cannot drop the login ''%'', because it does not exist or you do not have permission.', $1;
  END IF;
  EXECUTE format('DROP OWNED BY %I', $1);
  EXECUTE format('DROP ROLE %I', $1);
END $$;
CREATE OR REPLACE PROCEDURE sys.drop_user(text) LANGUAGE plpgsql SECURITY DEFINER AS $$
BEGIN IF EXISTS (SELECT 1 FROM pg_roles WHERE rolname = $1) THEN EXECUTE format('DROP OWNED BY %I', $1); END IF; END $$;
