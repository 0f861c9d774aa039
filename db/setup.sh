#!/usr/bin/env bash
# Creates (anew) the lp2545 role and database on the local PostgreSQL server and loads the
# schema and the sample data. Run as root or as the postgres user.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
as_pg() { if [ "$(id -un)" = postgres ]; then "$@"; else su postgres -c "$(printf '%q ' "$@")"; fi; }
as_pg psql -q -v ON_ERROR_STOP=1 -c "DROP DATABASE IF EXISTS lp2545" \
  -c "DO \$\$BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'lp2545') THEN CREATE ROLE lp2545 LOGIN PASSWORD 'lp2545'; END IF; END\$\$" \
  -c "CREATE DATABASE lp2545 OWNER lp2545 ENCODING 'UTF8' TEMPLATE template0"
PGPASSWORD=lp2545 psql -q -v ON_ERROR_STOP=1 -h localhost -U lp2545 -d lp2545 -f "$here/schema.sql" -f "$here/sample.sql"
