-- Stand-in for SQL Server: what every database holds (run in template1 before the databases are made).
-- sys.databases and INFORMATION_SCHEMA as SQL Server shows them, names compared without regard to case.
CREATE SCHEMA dbo;
CREATE SCHEMA sys;
CREATE COLLATION sys.ci (provider = icu, locale = 'und-u-ks-level2', deterministic = false);

-- master 1, tempdb 2, model 3, msdb 4, every other database above 4; a GUID of its own for each.
CREATE VIEW sys.databases AS
SELECT d.datname::text COLLATE sys.ci AS name,
       CASE d.datname WHEN 'master' THEN 1 WHEN 'tempdb' THEN 2 WHEN 'model' THEN 3 WHEN 'msdb' THEN 4
         ELSE 4 + (SELECT count(*)::int FROM pg_database o
                   WHERE NOT o.datistemplate AND o.datname NOT IN ('postgres', 'master', 'tempdb', 'model', 'msdb') AND o.oid <= d.oid)
       END AS database_id,
       md5((SELECT system_identifier FROM pg_control_system())::text || '/' || d.oid::text)::uuid AS service_broker_guid
FROM pg_database d
WHERE NOT d.datistemplate AND d.datname <> 'postgres';

CREATE VIEW sys.information_schema_schemata AS
SELECT catalog_name::text COLLATE sys.ci AS catalog_name, schema_name::text COLLATE sys.ci AS schema_name
FROM information_schema.schemata
WHERE schema_name NOT LIKE 'pg\_%' AND schema_name NOT IN ('information_schema', 'sys');

CREATE VIEW sys.information_schema_tables AS
SELECT table_catalog::text COLLATE sys.ci AS table_catalog, table_schema::text COLLATE sys.ci AS table_schema,
       table_name::text COLLATE sys.ci AS table_name,
       CASE table_type WHEN 'VIEW' THEN 'VIEW' ELSE 'BASE TABLE' END AS table_type
FROM information_schema.tables
WHERE table_schema NOT LIKE 'pg\_%' AND table_schema NOT IN ('information_schema', 'sys');

CREATE VIEW sys.information_schema_columns AS
SELECT table_catalog::text COLLATE sys.ci AS table_catalog, table_schema::text COLLATE sys.ci AS table_schema,
       table_name::text COLLATE sys.ci AS table_name, column_name::text COLLATE sys.ci AS column_name,
       ordinal_position::int AS ordinal_position, data_type::text AS data_type
FROM information_schema.columns
WHERE table_schema NOT LIKE 'pg\_%' AND table_schema NOT IN ('information_schema', 'sys');
