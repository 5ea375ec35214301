-- Part of the SQL Server stand-in (see Program.vb): the SQL Server catalog that DatabaseCompare
-- reads, made from PostgreSQL's own. start-sqlserver runs it in template1 and master, so that every
-- database has it; the stand-in puts dbo on each session's search path.
SET client_min_messages = warning;
CREATE SCHEMA IF NOT EXISTS dbo;
GRANT USAGE ON SCHEMA dbo TO PUBLIC;
-- SQL Server compares names without regard to case.
CREATE COLLATION IF NOT EXISTS dbo.ci (provider = icu, locale = 'und-u-ks-level2', deterministic = false);

-- Tables (U), views (V), procedures (P) and functions (FN) of the user's schemas.
CREATE OR REPLACE VIEW dbo.sysobjects AS
SELECT c.relname::text COLLATE dbo.ci AS name,
       (CASE WHEN c.relkind = 'v' THEN 'V' ELSE 'U' END)::text COLLATE dbo.ci AS xtype,
       0 AS category
FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
WHERE c.relkind IN ('r', 'p', 'v')
  AND n.nspname NOT IN ('pg_catalog', 'information_schema', 'dbo') AND n.nspname NOT LIKE 'pg\_%'
UNION ALL
SELECT p.proname::text COLLATE dbo.ci,
       (CASE WHEN p.prokind = 'p' THEN 'P' ELSE 'FN' END)::text COLLATE dbo.ci,
       0
FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace
WHERE p.prokind IN ('f', 'p')
  AND n.nspname NOT IN ('pg_catalog', 'information_schema', 'dbo') AND n.nspname NOT LIKE 'pg\_%';

CREATE OR REPLACE VIEW dbo.sysdatabases AS
SELECT datname::text AS name FROM pg_database WHERE NOT datistemplate;

CREATE OR REPLACE FUNCTION dbo.object_id(objname text) RETURNS oid LANGUAGE sql STABLE AS $$
    SELECT c.oid FROM pg_class c WHERE c.relname = objname AND pg_table_is_visible(c.oid) LIMIT 1
$$;

-- IsIdentity: an identity column, or a serial one (its default takes nextval).
CREATE OR REPLACE FUNCTION dbo.columnproperty(id oid, columnname text, property text) RETURNS integer
LANGUAGE sql STABLE AS $$
    SELECT CASE WHEN lower(property) = 'isidentity' THEN
        (a.attidentity <> '' OR EXISTS (SELECT 1 FROM pg_attrdef d
            WHERE d.adrelid = a.attrelid AND d.adnum = a.attnum
              AND pg_get_expr(d.adbin, d.adrelid) LIKE 'nextval(%'))::integer END
    FROM pg_attribute a WHERE a.attrelid = id AND a.attname = columnname AND NOT a.attisdropped
$$;

-- The definition of a view, procedure or function, a line a row.
CREATE OR REPLACE FUNCTION dbo.sp_helptext(objname text) RETURNS TABLE ("Text" text)
LANGUAGE sql STABLE AS $$
    SELECT l.line || E'\n'
    FROM (SELECT 'CREATE VIEW ' || quote_ident(c.relname) || E' AS\n' || pg_get_viewdef(c.oid, true) AS def,
                 1 AS k, c.oid
          FROM pg_class c
          WHERE c.relkind = 'v' AND lower(c.relname) = lower(objname) AND pg_table_is_visible(c.oid)
          UNION ALL
          SELECT pg_get_functiondef(p.oid), 2, p.oid
          FROM pg_proc p
          WHERE p.prokind IN ('f', 'p') AND lower(p.proname) = lower(objname) AND pg_function_is_visible(p.oid)) d,
         regexp_split_to_table(rtrim(d.def, E'\n'), E'\n') WITH ORDINALITY AS l(line, n)
    ORDER BY d.k, d.oid, l.n
$$;
GRANT SELECT ON ALL TABLES IN SCHEMA dbo TO PUBLIC;

-- CHARACTER_MAXIMUM_LENGTH as SQL Server gives it: -1 for the max types (a varchar with no length)
-- and xml, 2147483647 for text; otherwise PostgreSQL's own rule. The column's domain takes no -1 unless
-- its check goes.
ALTER DOMAIN information_schema.cardinal_number DROP CONSTRAINT IF EXISTS cardinal_number_domain_check;
CREATE OR REPLACE FUNCTION information_schema._pg_char_max_length(typid oid, typmod integer) RETURNS integer
LANGUAGE sql IMMUTABLE PARALLEL SAFE STRICT
RETURN CASE WHEN typid = 25 THEN 2147483647 WHEN typid = 142 OR (typid = 1043 AND typmod = -1) THEN -1
    WHEN typmod = -1 THEN NULL WHEN typid IN (1042, 1043) THEN typmod - 4 WHEN typid IN (1560, 1562) THEN typmod END;
