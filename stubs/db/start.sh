#!/usr/bin/env bash
# Stand-in for the Oracle server: starts PostgreSQL on localhost when it is not running, creates
# role and database mt0708a (password mt0708a), loads the schema and makes Oracle's DUAL a view.
# With --sample it also loads stubs/db/sample.sql.
set -e
here=$(cd "$(dirname "$0")" && pwd)
top=$(cd "$here/../.." && pwd)
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
if ! pg_lsclusters -h | grep -q online; then
  pg_lsclusters -h | grep -q . || pg_createcluster "$ver" main
  pg_ctlcluster "$ver" main start
fi
for i in $(seq 1 30); do pg_isready -q -h localhost && break; sleep 1; done
psql_su() { su postgres -c "psql -v ON_ERROR_STOP=1 -qAt $*"; }
if [ "$(psql_su "-c \"SELECT 1 FROM pg_roles WHERE rolname='mt0708a'\"")" != 1 ]; then
  psql_su "-c \"CREATE ROLE mt0708a LOGIN PASSWORD 'mt0708a'\""
fi
if [ "$(psql_su "-c \"SELECT 1 FROM pg_database WHERE datname='mt0708a'\"")" != 1 ]; then
  psql_su "-c \"CREATE DATABASE mt0708a OWNER mt0708a ENCODING 'UTF8' TEMPLATE template0\""
  export PGPASSWORD=mt0708a
  psql -v ON_ERROR_STOP=1 -q -h localhost -U mt0708a mt0708a -f "$top/src/DB/MT0708A.sql"
  psql -v ON_ERROR_STOP=1 -q -h localhost -U mt0708a mt0708a -c "CREATE VIEW DUAL AS SELECT 'X'::varchar AS DUMMY"
fi
if [ "${1:-}" = --sample ]; then
  PGPASSWORD=mt0708a psql -v ON_ERROR_STOP=1 -q -h localhost -U mt0708a mt0708a -f "$here/sample.sql"
fi
