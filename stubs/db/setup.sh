#!/usr/bin/env bash
# Sets up the replacement database on this machine: starts PostgreSQL 15 when it is down, creates
# the role and the database (with the connection string of src/INI/Common.xml), and loads the schema
# and the sample data. Safe to run twice: the tables are dropped and loaded again.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
if ! pg_lsclusters -h | grep -q ' online'; then
    pg_ctlcluster 15 main start
fi
as_postgres() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -qtA "$@"; }
if [ -z "$(as_postgres -c "SELECT 1 FROM pg_roles WHERE rolname = 'ya0304'")" ]; then
    as_postgres -c "CREATE ROLE ya0304 LOGIN CREATEDB PASSWORD 'ya0304'"
fi
if [ -z "$(as_postgres -c "SELECT 1 FROM pg_database WHERE datname = 'ya0304'")" ]; then
    as_postgres -c "CREATE DATABASE ya0304 OWNER ya0304"
fi
export PGPASSWORD=ya0304 PGOPTIONS="-c client_min_messages=warning"
db() { psql -v ON_ERROR_STOP=1 -q -h localhost -U ya0304 -d ya0304 "$@"; }
db -f "$here/schema.sql"
db -v today="$(date +%Y%m%d)" -v yesterday="$(date -d yesterday +%Y%m%d)" -f "$here/sample.sql"
echo "database ya0304 ready"
