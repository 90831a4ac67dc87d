#!/usr/bin/env bash
# Starts the back end's database: a PostgreSQL cluster (Debian's postgresql package) in its own
# folder, listening on 127.0.0.1 only, with the role and the database that appsettings.json names.
# A new database gets 004's SQL files (004_ralrerodata/sql/*.sql, in name order).
#   RALRERO_PG_FRESH=1  drops the database first, so the SQL files are loaded anew
#   RALRERO_PG_PORT     port (5433), RALRERO_PG_DATA  cluster folder
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
sqldir="$here/../sql"
port=${RALRERO_PG_PORT:-5433}
bin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
if [ "$(id -u)" = 0 ]; then
  data=${RALRERO_PG_DATA:-/var/lib/postgresql/ralrero}
  as_pg() { runuser -u postgres -- "$@"; }
else
  data=${RALRERO_PG_DATA:-$HOME/.ralrero-pg}
  as_pg() { "$@"; }
fi
cd /

if [ ! -f "$data/PG_VERSION" ]; then
  mkdir -p "$data"
  [ "$(id -u)" = 0 ] && chown postgres:postgres "$data"
  as_pg "$bin/initdb" -D "$data" -U postgres -E UTF8 --locale=C.UTF-8 \
    --auth-local=trust --auth-host=scram-sha-256 >/dev/null
fi
if ! as_pg "$bin/pg_ctl" -D "$data" status >/dev/null 2>&1; then
  as_pg "$bin/pg_ctl" -D "$data" -l "$data/server.log" -w \
    -o "-c listen_addresses=127.0.0.1 -p $port -k $data" start >/dev/null
fi

psql_pg() { PGOPTIONS="-c client_min_messages=warning" as_pg "$bin/psql" -h "$data" -p "$port" -U postgres -X -q -v ON_ERROR_STOP=1 "$@"; }
psql_pg -d postgres -tAc "SELECT 1 FROM pg_roles WHERE rolname='ralrero'" | grep -q 1 \
  || psql_pg -d postgres -c "CREATE ROLE ralrero LOGIN PASSWORD 'ralrero'"
if [ "${RALRERO_PG_FRESH:-0}" = 1 ]; then
  psql_pg -d postgres -c "DROP DATABASE IF EXISTS ralrero WITH (FORCE)"
fi
if ! psql_pg -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname='ralrero'" | grep -q 1; then
  psql_pg -d postgres -c "CREATE DATABASE ralrero OWNER ralrero"
  # All files in one transaction; if one fails, the database goes, so the next start loads anew.
  if ! cat "$sqldir"/*.sql | PGOPTIONS="-c client_min_messages=warning" \
      as_pg "$bin/psql" -h "$data" -p "$port" -U ralrero -d ralrero -X -q -1 -v ON_ERROR_STOP=1 -f - >/dev/null; then
    psql_pg -d postgres -c "DROP DATABASE ralrero"
    exit 1
  fi
fi
echo "PostgreSQL: 127.0.0.1:$port, database ralrero"
