-- Stand-in for SQL Server: teaches PostgreSQL the T-SQL that the plug-in's queries use.
-- What no function can take is rewritten by ISHDataSource (stubs/ISH/XMLStructure.vb).
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);

CREATE FUNCTION isnull(anyelement, anyelement) RETURNS anyelement
    LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';

CREATE FUNCTION getdate() RETURNS timestamp
    LANGUAGE sql AS 'SELECT localtimestamp';

-- As on SQL Server: NULL when start lies outside the string.
CREATE FUNCTION stuff(s text, start integer, len integer, repl text) RETURNS text
    LANGUAGE sql IMMUTABLE AS
    'SELECT CASE WHEN start < 1 OR start > length(s) THEN NULL ELSE overlay(s PLACING repl FROM start FOR len) END';

-- Month boundaries crossed between a and b, as DATEDIFF(MONTH, a, b) counts them; the only part used.
CREATE FUNCTION datediff(part text, a timestamp, b timestamp) RETURNS integer
    LANGUAGE sql IMMUTABLE AS
    $$SELECT CASE WHEN upper(part) = 'MONTH' THEN
        ((extract(year FROM b) - extract(year FROM a)) * 12 + extract(month FROM b) - extract(month FROM a))::integer END$$;
