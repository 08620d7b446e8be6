#!/usr/bin/env bash
# Stand-in for the Windows printers (MiteRio): stops the private cupsd that stubs/Printer/start.sh started.
# Printed files stay in $MITERIO_PRINT_OUT (<repo>/out/Print).
set -uo pipefail
D="${MITERIO_CUPS_DIR:-/tmp/miterio-cups}"
PIDFILE="$D/cupsd.run.pid"
if [ -f "$PIDFILE" ]; then
  pid="$(cat "$PIDFILE")"
  if kill "$pid" 2>/dev/null; then
    for _ in $(seq 1 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
  fi
  rm -f "$PIDFILE"
fi
exit 0
