// Part of the SQL Server stand-in: the PostgreSQL objects that give T-SQL's meaning to translated
// statements (case-insensitive collation, implicit conversions, string '+', T-SQL functions).
namespace SqlServerStandIn
{
    static class Support
    {
        /// <summary>Name of a function whose presence says the script below has run in a database (one of
        /// its newest, so that a database made before them gets the script again).</summary>
        public const string Marker = "tsql_text_float8";

        public const string Script = @"
DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_collation WHERE collname = 'tsql_ci') THEN
    CREATE COLLATION tsql_ci (provider = icu, locale = 'und-u-ks-level2', deterministic = false);
  END IF;
END $$;

CREATE OR REPLACE FUNCTION tsql_text(text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_text(numeric) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_text(bigint) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_text(integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_text(double precision) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_text(boolean) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $1 THEN ''1'' ELSE ''0'' END';
CREATE OR REPLACE FUNCTION tsql_text(timestamp) RETURNS text LANGUAGE sql IMMUTABLE
  AS 'SELECT to_char($1, ''DD/MM/YYYY HH24:MI:SS'')';

CREATE OR REPLACE FUNCTION tsql_datetime(timestamp) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_datetime(date) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT $1::timestamp';
CREATE OR REPLACE FUNCTION tsql_datetime(numeric) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE
  AS 'SELECT timestamp ''1900-01-01'' + $1 * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql_datetime(text) RETURNS timestamp(3) LANGUAGE sql STABLE AS $f$
  SELECT CASE WHEN btrim($1) = '' THEN timestamp '1900-01-01'
              WHEN btrim($1) ~ '^\d{8}$' THEN to_timestamp(btrim($1), 'YYYYMMDD')::timestamp
              ELSE replace(replace(replace(replace(btrim($1), 'p. m.', 'PM'), 'a. m.', 'AM'), 'p.m.', 'PM'), 'a.m.', 'AM')::timestamp(3) END
$f$;

CREATE OR REPLACE FUNCTION tsql_isnull(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION tsql_isnull(numeric, numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION tsql_isnull(integer, integer) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION tsql_isnull(bigint, bigint) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION tsql_isnull(double precision, double precision) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION tsql_isnull(boolean, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION tsql_isnull(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2 <> 0)';
CREATE OR REPLACE FUNCTION tsql_isnull(timestamp, timestamp) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION tsql_isnull(timestamp, text) RETURNS timestamp(3) LANGUAGE sql STABLE AS 'SELECT COALESCE($1, tsql_datetime($2))';
CREATE OR REPLACE FUNCTION tsql_isnull(timestamp, integer) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, tsql_datetime($2::numeric))';
CREATE OR REPLACE FUNCTION tsql_isnull(timestamp, numeric) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, tsql_datetime($2))';
CREATE OR REPLACE FUNCTION tsql_isnull(numeric, text) RETURNS numeric LANGUAGE sql IMMUTABLE
  AS 'SELECT COALESCE($1, CASE WHEN btrim($2) = '''' THEN 0 ELSE $2::numeric END)';
CREATE OR REPLACE FUNCTION tsql_isnull(integer, text) RETURNS integer LANGUAGE sql IMMUTABLE
  AS 'SELECT COALESCE($1, CASE WHEN btrim($2) = '''' THEN 0 ELSE $2::integer END)';
CREATE OR REPLACE FUNCTION tsql_isnull(text, numeric) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2::text)';
CREATE OR REPLACE FUNCTION tsql_isnull(text, timestamp) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, tsql_text($2))';

CREATE OR REPLACE FUNCTION tsql_convert(timestamp, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $f$
  SELECT CASE $2 WHEN 103 THEN to_char($1, 'DD/MM/YYYY') WHEN 3 THEN to_char($1, 'DD/MM/YY')
                 WHEN 102 THEN to_char($1, 'YYYY.MM.DD') WHEN 2 THEN to_char($1, 'YY.MM.DD')
                 WHEN 108 THEN to_char($1, 'HH24:MI:SS') WHEN 112 THEN to_char($1, 'YYYYMMDD')
                 WHEN 101 THEN to_char($1, 'MM/DD/YYYY') WHEN 120 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS')
                 WHEN 121 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS.MS') WHEN 104 THEN to_char($1, 'DD.MM.YYYY')
                 WHEN 105 THEN to_char($1, 'DD-MM-YYYY')
                 ELSE tsql_text($1) END
$f$;
CREATE OR REPLACE FUNCTION tsql_convert(text, integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_convert(numeric, integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_convert(double precision, integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';

CREATE OR REPLACE FUNCTION tsql_str(numeric, integer DEFAULT 10, integer DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS $f$
  SELECT CASE WHEN $1 IS NULL THEN NULL
              WHEN length(round($1, $3)::text) > $2 THEN repeat('*', $2)
              ELSE lpad(round($1, $3)::text, $2) END
$f$;

CREATE OR REPLACE FUNCTION tsql_isnumeric(text) RETURNS integer LANGUAGE sql IMMUTABLE
  AS $f$ SELECT CASE WHEN $1 COLLATE ""C"" ~ '^\s*[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?\s*$' THEN 1 ELSE 0 END $f$;
CREATE OR REPLACE FUNCTION tsql_isnumeric(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $1 IS NULL THEN 0 ELSE 1 END';

CREATE OR REPLACE FUNCTION tsql_datediff(text, timestamp, timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $f$
  SELECT CASE lower($1)
    WHEN 'year' THEN (extract(year FROM $3) - extract(year FROM $2))::integer
    WHEN 'month' THEN ((extract(year FROM $3) - extract(year FROM $2)) * 12 + extract(month FROM $3) - extract(month FROM $2))::integer
    WHEN 'day' THEN ($3::date - $2::date)
    WHEN 'week' THEN ((date_trunc('week', $3 + interval '1 day')::date - date_trunc('week', $2 + interval '1 day')::date) / 7)
    WHEN 'hour' THEN (extract(epoch FROM date_trunc('hour', $3) - date_trunc('hour', $2)) / 3600)::integer
    WHEN 'minute' THEN (extract(epoch FROM date_trunc('minute', $3) - date_trunc('minute', $2)) / 60)::integer
    WHEN 'second' THEN extract(epoch FROM date_trunc('second', $3) - date_trunc('second', $2))::integer
    END
$f$;

CREATE OR REPLACE FUNCTION tsql_add(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1 || $2';
CREATE OR REPLACE FUNCTION tsql_add(timestamp, numeric) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT $1 + $2 * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql_sub(timestamp, numeric) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT $1 - $2 * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql_bool_int(boolean) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT $1::integer';
-- A number stored in a bit column is 1 for any value but 0, as in T-SQL.
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype;

DO $$ BEGIN
  CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql_add);
  CREATE OPERATOR + (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = tsql_add);
  CREATE OPERATOR - (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = tsql_sub);
EXCEPTION WHEN duplicate_function THEN NULL;
END $$;

-- Text beside a number takes the number's type (SQL Server's data-type precedence): in arithmetic
-- through these operators, in the columns of a UNION through tsql_text_<type> (see Translator).
-- '' is 0 for the integer and float types and an error for numeric; a value that does not convert fails.
DO $$
DECLARE t text; n text; op text; fn text;
BEGIN
  FOREACH t IN ARRAY ARRAY['smallint', 'integer', 'bigint', 'numeric', 'real', 'double precision'] LOOP
    n := (SELECT typname FROM pg_type WHERE oid = t::regtype);
    EXECUTE format('CREATE OR REPLACE FUNCTION %I(text) RETURNS %s LANGUAGE sql IMMUTABLE AS %L', 'tsql_text_' || n, t,
      CASE WHEN t = 'numeric' THEN 'SELECT $1::numeric' ELSE format('SELECT CASE WHEN btrim($1) = '''' THEN 0 ELSE $1::%s END', t) END);
    FOREACH op IN ARRAY ARRAY['+', '-', '*', '/'] LOOP
      fn := 'tsql_' || CASE op WHEN '+' THEN 'add' WHEN '-' THEN 'sub' WHEN '*' THEN 'mul' ELSE 'div' END;
      EXECUTE format('CREATE OR REPLACE FUNCTION %I(%s, text) RETURNS %s LANGUAGE sql IMMUTABLE AS %L', fn, t, t, format('SELECT $1 %s tsql_text_%s($2)', op, n));
      EXECUTE format('CREATE OR REPLACE FUNCTION %I(text, %s) RETURNS %s LANGUAGE sql IMMUTABLE AS %L', fn, t, t, format('SELECT tsql_text_%s($1) %s $2', n, op));
      BEGIN
        EXECUTE format('CREATE OPERATOR %s (LEFTARG = %s, RIGHTARG = text, FUNCTION = %I)', op, t, fn);
      EXCEPTION WHEN duplicate_function THEN NULL;
      END;
      BEGIN
        EXECUTE format('CREATE OPERATOR %s (LEFTARG = text, RIGHTARG = %s, FUNCTION = %I)', op, t, fn);
      EXCEPTION WHEN duplicate_function THEN NULL;
      END;
    END LOOP;
  END LOOP;
END $$;

DO $$
DECLARE op text; ops text[] := ARRAY['=', '<>', '<', '>', '<=', '>='];
        fn text; i int;
BEGIN
  FOR i IN 1..6 LOOP
    op := ops[i];
    fn := 'tsql_cmp' || i;
    EXECUTE format('CREATE OR REPLACE FUNCTION %I(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS ''SELECT $1::numeric %s $2''', fn || '_tn', op);
    EXECUTE format('CREATE OR REPLACE FUNCTION %I(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS ''SELECT $1 %s $2::numeric''', fn || '_nt', op);
    EXECUTE format('CREATE OR REPLACE FUNCTION %I(text, timestamp) RETURNS boolean LANGUAGE sql STABLE AS ''SELECT tsql_datetime($1) %s $2''', fn || '_td', op);
    EXECUTE format('CREATE OR REPLACE FUNCTION %I(timestamp, text) RETURNS boolean LANGUAGE sql STABLE AS ''SELECT $1 %s tsql_datetime($2)''', fn || '_dt', op);
    EXECUTE format('CREATE OR REPLACE FUNCTION %I(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS ''SELECT $1::integer %s $2''', fn || '_bi', op);
    BEGIN
      EXECUTE format('CREATE OPERATOR %s (LEFTARG = text, RIGHTARG = numeric, FUNCTION = %I)', op, fn || '_tn');
      EXECUTE format('CREATE OPERATOR %s (LEFTARG = numeric, RIGHTARG = text, FUNCTION = %I)', op, fn || '_nt');
      EXECUTE format('CREATE OPERATOR %s (LEFTARG = text, RIGHTARG = timestamp, FUNCTION = %I)', op, fn || '_td');
      EXECUTE format('CREATE OPERATOR %s (LEFTARG = timestamp, RIGHTARG = text, FUNCTION = %I)', op, fn || '_dt');
      EXECUTE format('CREATE OPERATOR %s (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = %I)', op, fn || '_bi');
    EXCEPTION WHEN duplicate_function THEN NULL;
    END;
  END LOOP;
END $$;

CREATE OR REPLACE VIEW tsql_information_schema_views AS
  SELECT table_catalog::text COLLATE tsql_ci AS table_catalog, 'dbo'::text COLLATE tsql_ci AS table_schema,
         table_name::text COLLATE tsql_ci AS table_name, view_definition::text AS view_definition
  FROM information_schema.views WHERE table_schema = 'public' AND table_name NOT LIKE 'tsql\_%';
CREATE OR REPLACE VIEW tsql_information_schema_tables AS
  SELECT table_catalog::text COLLATE tsql_ci AS table_catalog, 'dbo'::text COLLATE tsql_ci AS table_schema,
         table_name::text COLLATE tsql_ci AS table_name,
         CASE table_type WHEN 'VIEW' THEN 'VIEW' ELSE 'BASE TABLE' END::text AS table_type
  FROM information_schema.tables WHERE table_schema = 'public' AND table_name NOT LIKE 'tsql\_%';
CREATE OR REPLACE VIEW tsql_information_schema_columns AS
  SELECT table_catalog::text COLLATE tsql_ci AS table_catalog, 'dbo'::text COLLATE tsql_ci AS table_schema,
         table_name::text COLLATE tsql_ci AS table_name, column_name::text COLLATE tsql_ci AS column_name,
         ordinal_position::integer AS ordinal_position, data_type::text AS data_type,
         character_maximum_length::integer AS character_maximum_length, is_nullable::text AS is_nullable
  FROM information_schema.columns WHERE table_schema = 'public' AND table_name NOT LIKE 'tsql\_%';
";
    }
}
