-- Part of the SQL Server stand-in (stubs/sqlserver): what PostgreSQL needs to take the T-SQL that the
-- programs send, beside the rewriting in Traducao.vb. Loaded by stubs/sqlserver/start before db/.
CREATE SCHEMA IF NOT EXISTS dbo;

CREATE OR REPLACE FUNCTION dbo.isnull(valor anycompatible, substituto anycompatible) RETURNS anycompatible
    LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE(valor, substituto)';

CREATE OR REPLACE FUNCTION dbo.getdate() RETURNS timestamp(3)
    LANGUAGE sql STABLE AS 'SELECT LOCALTIMESTAMP(3)';

-- Only the DAY part is sent (Traducao.vb turns DATEDIFF(DAY, ...) into DATEDIFF('DAY', ...)).
CREATE OR REPLACE FUNCTION dbo.datediff(parte text, inicio timestamp, fim timestamp) RETURNS integer
    LANGUAGE plpgsql IMMUTABLE AS $$
BEGIN
    IF upper(parte) <> 'DAY' THEN RAISE EXCEPTION 'DATEDIFF: parte % não suportada', parte; END IF;
    RETURN fim::date - inicio::date;
END $$;

CREATE OR REPLACE FUNCTION dbo.dateadd(parte text, n integer, data timestamp) RETURNS timestamp
    LANGUAGE plpgsql IMMUTABLE AS $$
BEGIN
    IF upper(parte) <> 'DAY' THEN RAISE EXCEPTION 'DATEADD: parte % não suportada', parte; END IF;
    RETURN data + make_interval(days => n);
END $$;

-- NULL when the object does not exist; the type ('U') is not checked.
CREATE OR REPLACE FUNCTION dbo.object_id(nome text, tipo text DEFAULT NULL) RETURNS oid
    LANGUAGE sql STABLE AS 'SELECT to_regclass(nome)::oid';

-- + on text concatenates; NULL + text is NULL, as in SQL Server.
DROP OPERATOR IF EXISTS dbo.+ (text, text);
CREATE OPERATOR dbo.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = pg_catalog.textcat);
