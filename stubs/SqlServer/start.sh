#!/usr/bin/env bash
# Stand-in for Microsoft SQL Server (MiteRio): starts PostgreSQL (a private cluster) and the TDS stand-in,
# and creates the database from db/*.sql (in name order) when it does not exist yet.
#   stubs/SqlServer/start.sh [--reset]      --reset: drop the database first and create it anew
# Settings (environment):
#   MITERIO_SQL_PORT  TDS port on 127.0.0.1 (1433)      MITERIO_SQL_DB   database = UDL Initial Catalog (MiteRio)
#   MITERIO_PG_DATA   cluster folder (/tmp/miterio-pg)   MITERIO_PG_PORT  PostgreSQL port on 127.0.0.1 (54329)
#   MITERIO_SQL_BIN   where the stand-in is built (<repo>/out/SqlServer)
#   MITERIO_SQL_LOCK_TIMEOUT_MS  lock wait before error 1222 unless SET LOCK_TIMEOUT (20000)
set -euo pipefail
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
ROOT="$(cd "$HERE/../.." && pwd)"
SQL_PORT="${MITERIO_SQL_PORT:-1433}"
SQL_DB="${MITERIO_SQL_DB:-MiteRio}"
PG_DATA="${MITERIO_PG_DATA:-/tmp/miterio-pg}"
PG_PORT="${MITERIO_PG_PORT:-54329}"
BIN="${MITERIO_SQL_BIN:-$ROOT/out/SqlServer}"
PG_BIN="$(ls -d /usr/lib/postgresql/*/bin 2>/dev/null | sort -V | tail -1)"
export MITERIO_PG_PORT="$PG_PORT" MITERIO_PG_HOST=127.0.0.1 MITERIO_PG_USER=postgres
RESET=0
[ "${1:-}" = "--reset" ] && RESET=1

as_pg() {   # postgres refuses to run as root
  if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi
}

# --- PostgreSQL
mkdir -p "$PG_DATA"
[ "$(id -u)" = 0 ] && chown postgres "$PG_DATA"
if [ ! -f "$PG_DATA/data/PG_VERSION" ]; then
  as_pg "$PG_BIN/initdb" -D "$PG_DATA/data" -U postgres --auth=trust -E UTF8 --locale=C.UTF-8 >"$PG_DATA/initdb.log" 2>&1 \
    || { cat "$PG_DATA/initdb.log" >&2; exit 1; }
fi
if ! as_pg "$PG_BIN/pg_ctl" -D "$PG_DATA/data" status >/dev/null 2>&1; then
  as_pg "$PG_BIN/pg_ctl" -D "$PG_DATA/data" -w -t 60 -l "$PG_DATA/postgres.log" \
    -o "-p $PG_PORT -c listen_addresses=127.0.0.1 -c unix_socket_directories='$PG_DATA' -c max_connections=200 -c fsync=off" start >/dev/null \
    || { tail -20 "$PG_DATA/postgres.log" >&2; exit 1; }
fi

# --- the stand-in (built once into $BIN)
DLL="$BIN/SqlServer.dll"
if [ ! -f "$DLL" ] || [ -n "$(find "$HERE" -maxdepth 1 \( -name '*.cs' -o -name '*.sql' -o -name '*.csproj' \) -newer "$DLL" -print -quit)" ]; then
  dotnet build "$HERE/SqlServer.csproj" -c Release -o "$BIN" -v q -nologo >"$PG_DATA/build.log" 2>&1 \
    || { cat "$PG_DATA/build.log" >&2; exit 1; }
fi
SQL="dotnet $DLL"

port_open() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
PIDFILE="$PG_DATA/sqlserver-$SQL_PORT.pid"
if ! port_open "$SQL_PORT"; then
  nohup dotnet "$DLL" --port "$SQL_PORT" >"$PG_DATA/sqlserver-$SQL_PORT.log" 2>&1 &
  echo $! >"$PIDFILE"
  for _ in $(seq 1 150); do
    port_open "$SQL_PORT" && break
    kill -0 "$(cat "$PIDFILE")" 2>/dev/null || { cat "$PG_DATA/sqlserver-$SQL_PORT.log" >&2; exit 1; }
    sleep 0.2
  done
  port_open "$SQL_PORT" || { echo "SQL Server stand-in did not start" >&2; exit 1; }
fi

# --- the database
PGDB="$(echo "$SQL_DB" | tr 'A-Z' 'a-z')"
psql_q() { "$PG_BIN/psql" -h 127.0.0.1 -p "$PG_PORT" -U postgres -d postgres -tAc "$1"; }
if [ "$RESET" = 1 ]; then psql_q "DROP DATABASE IF EXISTS \"$PGDB\" WITH (FORCE)" >/dev/null; fi
if [ -z "$(psql_q "SELECT 1 FROM pg_database WHERE datname = '$PGDB'")" ]; then
  psql_q "CREATE DATABASE \"$PGDB\" TEMPLATE template0 ENCODING 'UTF8'" >/dev/null
  failed=0
  for f in "$ROOT"/db/*.sql; do
    [ -e "$f" ] || continue
    $SQL --run-script "$f" --database "$SQL_DB" >/dev/null || failed=1
  done
  if [ "$failed" = 1 ]; then
    psql_q "DROP DATABASE IF EXISTS \"$PGDB\" WITH (FORCE)" >/dev/null
    echo "creating database $SQL_DB from db/*.sql failed (see the messages above)" >&2
    exit 1
  fi
fi
echo "SQL Server stand-in on 127.0.0.1:$SQL_PORT (database $SQL_DB), PostgreSQL on 127.0.0.1:$PG_PORT ($PG_DATA)"
