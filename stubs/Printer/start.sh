#!/usr/bin/env bash
# Stand-in for the Windows printers that MiteRio prints reports and labels on (PrinterSettings.InstalledPrinters,
# Com02/Com03's "lpoptions -p" make-and-model check): starts a PRIVATE cupsd (Debian's cups-daemon/cups-client;
# own config, spool and socket under $MITERIO_CUPS_DIR, no TCP port, no systemd) with two queues:
#   MiteRio-Printer     make-and-model "MiteRio Report Printer" (the default printer)
#   Brother_QL-820NWB   make-and-model "Brother QL-820NWB" (the label printer DL03/DL31/DL62/D31 insist on)
# No device: each printed job becomes a file $MITERIO_PRINT_OUT/<queue>-<job id>.ps (backend miterio-file).
# Prints the lines the callers need, and writes them to $MITERIO_CUPS_DIR/env for them to source:
#   export CUPS_SERVER=$MITERIO_CUPS_DIR/cups.sock CUPS_SERVERROOT=$MITERIO_CUPS_DIR/etc
# Settings (environment): MITERIO_CUPS_DIR (/tmp/miterio-cups)   MITERIO_PRINT_OUT (<repo>/out/Print)
set -euo pipefail
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
ROOT="$(cd "$HERE/../.." && pwd)"
D="${MITERIO_CUPS_DIR:-/tmp/miterio-cups}"
OUT="${MITERIO_PRINT_OUT:-$ROOT/out/Print}"
SOCK="$D/cups.sock"

if ! [ -x /usr/sbin/cupsd ] || ! command -v lpadmin >/dev/null 2>&1 || ! command -v lpoptions >/dev/null 2>&1; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update -qq
  apt-get install -y -qq cups-daemon cups-client >/dev/null
fi

mkdir -p "$D"/{etc/ppd,spool,cache,state,tmp,log,bin/backend} "$OUT"
OUT="$(cd "$OUT" && pwd)"
# ServerBin: Debian's helpers, plus the file backend (mode 0700: cupsd runs it as root)
for sub in daemon notifier filter; do
  if [ -e "/usr/lib/cups/$sub" ]; then ln -sfn "/usr/lib/cups/$sub" "$D/bin/$sub"; fi
done
install -m 0700 "$HERE/miterio-file" "$D/bin/backend/miterio-file"

cat >"$D/etc/cups-files.conf" <<CONF
ServerRoot $D/etc
ServerBin $D/bin
RequestRoot $D/spool
CacheDir $D/cache
StateDir $D/state
TempDir $D/tmp
AccessLog $D/log/access_log
ErrorLog $D/log/error_log
PageLog $D/log/page_log
SystemGroup root
CONF
cat >"$D/etc/cupsd.conf" <<CONF
Listen $SOCK
LogLevel warn
Browsing No
WebInterface No
DefaultShared No
<Location />
  Order allow,deny
  Allow all
</Location>
<Policy default>
  JobPrivateAccess default
  JobPrivateValues default
  SubscriptionPrivateAccess default
  SubscriptionPrivateValues default
  <Limit All>
    Order deny,allow
  </Limit>
</Policy>
CONF

lp_up() { lpstat -h "$SOCK" -r 2>/dev/null | grep -q "is running"; }
PIDFILE="$D/cupsd.run.pid"
if ! { [ -f "$PIDFILE" ] && kill -0 "$(cat "$PIDFILE")" 2>/dev/null && lp_up; }; then
  nohup /usr/sbin/cupsd -f -c "$D/etc/cupsd.conf" -s "$D/etc/cups-files.conf" >"$D/log/cupsd.out" 2>&1 &
  echo $! >"$PIDFILE"
  for _ in $(seq 1 100); do
    lp_up && break
    kill -0 "$(cat "$PIDFILE")" 2>/dev/null || break
    sleep 0.1
  done
  lp_up || { cat "$D/log/cupsd.out" "$D/log/error_log" 2>/dev/null >&2; echo "private cupsd did not start" >&2; exit 1; }
fi

# the queues (again each time: lpadmin replaces them as they are)
add_queue() {  # name ppd description
  lpadmin -h "$SOCK" -p "$1" -v "miterio-file:$OUT" -P "$HERE/$2" -D "$3" -L "MiteRio stand-in" \
    -o printer-is-shared=false -E 2>"$D/log/lpadmin.err" || { cat "$D/log/lpadmin.err" >&2; exit 1; }
  cupsenable -h "$SOCK" "$1" && cupsaccept -h "$SOCK" "$1"
}
add_queue MiteRio-Printer MiteRio-Printer.ppd "MiteRio report printer (to file)"
add_queue Brother_QL-820NWB Brother-QL-820NWB.ppd "Brother QL-820NWB label printer (to file)"
lpadmin -h "$SOCK" -d MiteRio-Printer

# CUPS_SERVERROOT: libcups reads a local queue's PPD (paper sizes for Mono, lpoptions -l) from <ServerRoot>/ppd
printf 'export CUPS_SERVER=%s\nexport CUPS_SERVERROOT=%s\n' "$SOCK" "$D/etc" >"$D/env"
echo "printer stand-in: private cupsd on $SOCK, queues MiteRio-Printer (default) and Brother_QL-820NWB, jobs to $OUT" >&2
cat "$D/env"
