#!/usr/bin/env bash
# Installs what MiteRio needs (Mono, Xvfb, PostgreSQL and Japanese fonts from Debian; NuGet packages by restore)
# and builds everything into the installed layout out/ (out/Bin/FkHb_*.exe, out/Reg/MainDB.udl ...).
set -euo pipefail
cd "$(dirname "$0")"
need=""
command -v mono >/dev/null 2>&1 || need="$need mono-devel"
command -v xvfb-run >/dev/null 2>&1 || need="$need xvfb xauth"
[ -x /usr/lib/postgresql/15/bin/postgres ] || ls /usr/lib/postgresql/*/bin/postgres >/dev/null 2>&1 || need="$need postgresql"
fc-list 2>/dev/null | grep -qi "ipagothic" || need="$need fonts-ipafont-gothic"
if [ -n "$need" ]; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update -qq
  apt-get install -y -qq $need >/dev/null
fi
dotnet build MiteRio.slnx -c Debug -v q -nologo -clp:ErrorsOnly
