#!/usr/bin/env bash
# Starts MT2351 as a user would: builds when needed, makes the database (stubs/db) and the
# printer queue PDF when missing, then runs MT2351.exe under Mono. Arguments go to the program.
set -e
cd "$(dirname "$0")"
out=src/bin/Debug/net48
if [ ! -f "$out/MT2351.exe" ] || [ -n "$(find src stubs -type f -newer "$out/MT2351.exe" -not -path '*/bin/*' -not -path '*/obj/*' -not -name '*.db' | head -n 1)" ]; then
  dotnet build src/MT2351.vbproj -nologo -v quiet
fi
if [ ! -f "$out/MT2351.db" ]; then
  sqlite3 "$out/MT2351.db" < stubs/db/schema.sql
  sqlite3 "$out/MT2351.db" < stubs/db/demo.sql
fi
if command -v lpadmin >/dev/null && ! lpstat -p PDF >/dev/null 2>&1; then
  lpstat -r 2>/dev/null | grep -q "is running" || cupsd
  for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done
  lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd && lpoptions -d PDF >/dev/null
fi
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$out/MT2351.exe" "$@"
fi
exec mono "$out/MT2351.exe" "$@"
