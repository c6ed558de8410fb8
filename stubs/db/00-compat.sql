-- T-SQL compatibility objects: let the plug-in's SQL Server statements run on PostgreSQL as written,
-- where the data source's bridge (stubs/Host/SqlBridge.vb) does not rewrite them.

CREATE EXTENSION IF NOT EXISTS citext;

-- 'a' + 'b' concatenates text (NULL + x stays NULL, as in T-SQL).
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);

CREATE FUNCTION isnull(anycompatible, anycompatible) RETURNS anycompatible
    LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';

-- LEN ignores trailing blanks; numbers are measured in their text form.
CREATE FUNCTION len(text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1))';
CREATE FUNCTION len(integer) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length($1::text)';
CREATE FUNCTION len(double precision) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length($1::text)';
CREATE FUNCTION len(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length($1::text)';

CREATE FUNCTION charindex(text, text, integer DEFAULT 1) RETURNS integer LANGUAGE sql IMMUTABLE AS
$$SELECT CASE WHEN strpos(substr($2, greatest($3, 1)), $1) = 0 THEN 0
              ELSE strpos(substr($2, greatest($3, 1)), $1) + greatest($3, 1) - 1 END$$;

CREATE FUNCTION isnumeric(text) RETURNS integer LANGUAGE sql IMMUTABLE AS
$$SELECT CASE WHEN $1 ~ '^\s*[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?\s*$' THEN 1 ELSE 0 END$$;
CREATE FUNCTION isnumeric(double precision) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT 1';

CREATE FUNCTION getdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT localtimestamp';

CREATE FUNCTION round(double precision, integer) RETURNS double precision LANGUAGE sql IMMUTABLE AS
    'SELECT round($1::numeric, $2)::double precision';

CREATE FUNCTION "substring"(integer, integer, integer) RETURNS text LANGUAGE sql IMMUTABLE AS
    'SELECT substring($1::text, $2, $3)';

-- replace() on a number works on its text form (preis, preisfaktor are floats).
CREATE FUNCTION replace(double precision, text, text) RETURNS text LANGUAGE sql IMMUTABLE AS
    'SELECT replace($1::text, $2, $3)';

-- FORMAT(date, 'dd.MM.yyyy') with .NET date patterns.
CREATE FUNCTION format(timestamp, text) RETURNS text LANGUAGE sql IMMUTABLE AS
    $$SELECT to_char($1, replace(replace(replace(replace(replace($2, 'yyyy', 'YYYY'), 'dd', 'DD'), 'HH', 'HH24'), 'mm', 'MI'), 'ss', 'SS'))$$;

-- TRY_CAST(x AS DATE) (the bridge writes try_date(x)): NULL where x is no date.
CREATE FUNCTION try_date(text) RETURNS date LANGUAGE plpgsql IMMUTABLE AS
$$BEGIN RETURN $1::date; EXCEPTION WHEN others THEN RETURN NULL; END$$;

-- DATEADD(day, n, d) (the bridge quotes the unit).
CREATE FUNCTION dateadd(text, integer, timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS
    $$SELECT $3 + $2 * ('1 ' || CASE lower($1) WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'mm' THEN 'month'
                                                 WHEN 'm' THEN 'month' WHEN 'yyyy' THEN 'year' WHEN 'yy' THEN 'year'
                                                 ELSE lower($1) END)::interval$$;

-- STRING_SPLIT(list, sep) returns rows with one column "value".
CREATE FUNCTION string_split(text, text) RETURNS TABLE (value text) LANGUAGE sql IMMUTABLE AS
    'SELECT unnest(string_to_array($1, $2))';

-- Comparing text with an integer compares numbers, as SQL Server does ('' counts as 0); text
-- that is no whole number matches nothing.
CREATE FUNCTION tsql_int(text) RETURNS bigint LANGUAGE sql IMMUTABLE AS
$$SELECT CASE WHEN $1 ~ '^\s*[-+]?\d{1,18}\s*$' THEN trim($1)::bigint WHEN trim($1) = '' THEN 0 END$$;
CREATE FUNCTION tsql_eq(text, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT tsql_int($1) = $2';
CREATE FUNCTION tsql_eq(integer, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = tsql_int($2)';
CREATE FUNCTION tsql_ne(text, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT tsql_int($1) <> $2';
CREATE FUNCTION tsql_ne(integer, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> tsql_int($2)';
CREATE OPERATOR = (LEFTARG = text, RIGHTARG = integer, FUNCTION = tsql_eq, NEGATOR = <>);
CREATE OPERATOR = (LEFTARG = integer, RIGHTARG = text, FUNCTION = tsql_eq, NEGATOR = <>);
CREATE OPERATOR <> (LEFTARG = text, RIGHTARG = integer, FUNCTION = tsql_ne);
CREATE OPERATOR <> (LEFTARG = integer, RIGHTARG = text, FUNCTION = tsql_ne);

-- 31 - substring(zeit_von, 7, 2): arithmetic with a number held as text.
CREATE FUNCTION tsql_minus(integer, text) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT $1 - tsql_int($2)';
CREATE OPERATOR - (LEFTARG = integer, RIGHTARG = text, FUNCTION = tsql_minus);

-- bit columns are boolean: they compare with 0/1, and 0/1 may be assigned to them.
CREATE FUNCTION tsql_eq(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)';
CREATE FUNCTION tsql_ne(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> ($2 <> 0)';
CREATE OPERATOR = (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tsql_eq, NEGATOR = <>);
CREATE OPERATOR <> (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tsql_ne);
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype;

-- SCOPE_IDENTITY(): the identity value the session generated last, read in the insert's batch.
CREATE FUNCTION scope_identity() RETURNS numeric LANGUAGE sql VOLATILE AS 'SELECT lastval()::numeric';
