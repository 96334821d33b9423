#!/usr/bin/env bash
# Starts LanviRio: builds the program when its output is missing or older than a source file,
# installs the CUPS-PDF printer "PDF" (the output module needs an installed printer; prints go
# to ~/PDF), then runs the program under Mono from its output folder.
set -euo pipefail
cd "$(dirname "$0")"
OUT=003_LanviRio/src/bin/Debug
if [ ! -f "$OUT/LanviRio.exe" ] || [ -n "$(find 001_LanviRioDataBase 002_DataImportExport 003_LanviRio 004_NorvoVel stubs \
     -path '*/bin' -prune -o -path '*/obj' -prune -o -type f -newer "$OUT/LanviRio.exe" -print -quit 2>/dev/null)" ]; then
  dotnet build 003_LanviRio/src/LanviRio.vbproj
fi
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
  cupsd
  for _ in $(seq 50); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.2; done
fi
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
export MONO_IOMAP=all
cd "$OUT"
exec mono LanviRio.exe "$@"
