#!/usr/bin/env bash
# Creates the database "alarman" on the local PostgreSQL 15, SQL Server's stand-in: the T-SQL helpers
# and the host's tables (stubs/sql), the plug-in's own tables (src/sql) and, with --demo, the demo data.
# Needs root, or sudo.
set -euo pipefail
cd "$(dirname "$0")/.."
sudo=""; [ "$(id -u)" = 0 ] || sudo="sudo"
$sudo pg_ctlcluster 15 main start >/dev/null 2>&1 || $sudo pg_ctlcluster 15 main status >/dev/null
$sudo su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
SET client_min_messages = warning;
DROP DATABASE IF EXISTS alarman;
DROP ROLE IF EXISTS alarman;
CREATE ROLE alarman LOGIN PASSWORD 'alarman';
CREATE DATABASE alarman OWNER alarman;
SQL
files="stubs/sql/tsql.sql stubs/sql/host.sql src/sql/alarman.sql"
[ "${1:-}" = "--demo" ] && files="$files stubs/sql/demo.sql"
for f in $files; do
  PGPASSWORD=alarman psql -h localhost -U alarman -d alarman -q -v ON_ERROR_STOP=1 -f "$f"
done
