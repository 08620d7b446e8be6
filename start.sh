#!/usr/bin/env bash
# Starts MiteRio's main menu: the SQL Server stand-in (with PostgreSQL) and, when no display is set, Xvfb.
# Usage: bash start.sh [company staff terminal-id terminal-name]   (default: 0001 9999 T01 T01; staff 9999 = administrator)
set -euo pipefail
cd "$(dirname "$0")"
[ -f out/Bin/FkHb_Menu.exe ] || bash build.sh
bash stubs/SqlServer/start.sh
prn_env=$(bash stubs/Printer/start.sh)
eval "$prn_env"
export MONO_IOMAP=all
# the Windows Japanese font names map to IPA Gothic (layout/fonts.conf)
export FONTCONFIG_FILE="$PWD/layout/fonts.conf"
# programs start other programs by paths built with backslashes: let Mono find the shared DLLs in Bin
export MONO_PATH="$PWD/out/Bin"
args=("${@:-}")
[ $# -ge 4 ] || args=(0001 9999 T01 T01)
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono out/Bin/FkHb_Menu.exe "${args[@]}"
else
  exec mono out/Bin/FkHb_Menu.exe "${args[@]}"
fi
