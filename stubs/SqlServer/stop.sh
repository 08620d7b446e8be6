#!/usr/bin/env bash
# Stand-in for Microsoft SQL Server (MiteRio): stops the TDS stand-in and the private PostgreSQL cluster that start.sh started.
set -uo pipefail
SQL_PORT="${MITERIO_SQL_PORT:-1433}"
PG_DATA="${MITERIO_PG_DATA:-/tmp/miterio-pg}"
PG_BIN="$(ls -d /usr/lib/postgresql/*/bin 2>/dev/null | sort -V | tail -1)"
PIDFILE="$PG_DATA/sqlserver-$SQL_PORT.pid"
if [ -f "$PIDFILE" ]; then
  kill "$(cat "$PIDFILE")" 2>/dev/null
  rm -f "$PIDFILE"
fi
if [ -f "$PG_DATA/data/PG_VERSION" ]; then
  if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$PG_BIN/pg_ctl" -D "$PG_DATA/data" -m fast stop >/dev/null 2>&1
  else "$PG_BIN/pg_ctl" -D "$PG_DATA/data" -m fast stop >/dev/null 2>&1; fi
fi
exit 0
