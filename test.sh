#!/usr/bin/env bash
# Installs what a clean machine lacks, builds everything and runs every test under Mono, Xvfb and openbox.
set -e
cd "$(dirname "$0")"
need=""
for p in mono-complete xvfb xauth openbox wmctrl sqlite3 fonts-ipafont-gothic cups printer-driver-cups-pdf; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $need
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpstat -r 2>/dev/null | grep -q "is running" || cupsd
  for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done
  lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd && lpoptions -d PDF >/dev/null
fi
dotnet build tests/MT2351.Tests.vbproj -nologo -v quiet
cd tests/bin/Debug/net48
export MONO_IOMAP=all
set +e
# On a desktop: openbox manages the windows, as on a user's screen; the tests start once it answers.
xvfb-run -a -s "-screen 0 1280x1024x24" sh -c 'openbox >/dev/null 2>&1 & for i in $(seq 50); do wmctrl -m >/dev/null 2>&1 && break; sleep 0.2; done
  exec mono xunit.console.exe MT2351.Tests.dll -noshadow -parallel none' | tee /tmp/mt2351-tests.log
rc=${PIPESTATUS[0]}
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' /tmp/mt2351-tests.log | tail -n 1 |
  while read t e f s; do echo "$((t - f - s)) passed, $((f + e)) failed, $s skipped"; done
exit $rc
