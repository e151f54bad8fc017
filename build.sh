#!/usr/bin/env bash
# Installs what is missing, builds every part into bin/ and runs the tests (under Xvfb).
set -euo pipefail
cd "$(dirname "$0")"
need=""
for p in mono-devel libmono-system-windows-forms4.0-cil libmono-sqlite4.0-cil xvfb xdotool xclip sqlite3 gcc cups printer-driver-cups-pdf poppler-utils; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then apt-get update && apt-get install -y $need; fi
dotnet build rnm.slnx -nologo -v q
gcc -shared -fPIC -O2 -o bin/libkernel32ini.so stubs/kernel32ini.c
db=/usr/share/RenameWatcher/rnmDatabase.rnm
if [ ! -f "$db" ]; then mkdir -p "$(dirname "$db")" && sqlite3 "$db" < rnmRetriever/rnmDatabase.sql; fi
# The printer: a PDF queue (cups-pdf), made the default.
pgrep -x cupsd >/dev/null || /usr/sbin/cupsd
until lpstat -r | grep -qx "scheduler is running"; do sleep 1; done
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd && lpadmin -d PDF
fi
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :99 -noreset -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:99
  sleep 2
fi
export MONO_IOMAP=all
mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Tests.dll -parallel none
