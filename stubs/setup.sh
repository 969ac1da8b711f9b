#!/bin/sh
# Stand-in database setup: starts Debian's PostgreSQL cluster, creates the role and database
# mt1280 (Oracle side: Data Source=localhost/mt1280) with the DUAL view of dual.sql, the schema
# and messages of src/DB and the demo masters of demo.sql. Running it again is harmless.
set -e
cd "$(dirname "$0")/.."
ver=$(ls /etc/postgresql | sort -n | tail -1)
pg_ctlcluster "$ver" main start >/dev/null 2>&1 || true
pg_isready -q -t 30
psql_pg() { su postgres -c "psql -qtA -c \"$1\""; }
[ "$(psql_pg "SELECT 1 FROM pg_roles WHERE rolname = 'mt1280'")" = 1 ] ||
    psql_pg "CREATE ROLE mt1280 LOGIN CREATEDB PASSWORD 'mt1280'"
if [ "$(psql_pg "SELECT 1 FROM pg_database WHERE datname = 'mt1280'")" != 1 ]; then
    psql_pg "CREATE DATABASE mt1280 OWNER mt1280 ENCODING 'UTF8' TEMPLATE template0"
    for f in stubs/dual.sql src/DB/schema.sql src/DB/messages.sql stubs/demo.sql; do
        PGPASSWORD=mt1280 psql -q -h localhost -U mt1280 -d mt1280 -v ON_ERROR_STOP=1 -f "$f"
    done
fi
