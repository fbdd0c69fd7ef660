#!/usr/bin/env bash
# Installs what is missing (Mono, Xvfb, a CUPS PDF printer), builds the program, its stand-ins and the tests, and runs the tests.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-devel xvfb >/dev/null
fi
# The print tests print to a CUPS PDF printer (README, Known limits), set up here where there is none.
if ! lpstat -p PDF >/dev/null 2>&1; then
  [ -e /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd ] || { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq cups printer-driver-cups-pdf >/dev/null; }
  running() { lpstat -r 2>/dev/null | grep -qx "scheduler is running"; }
  running || cupsd
  for i in $(seq 20); do running && break; sleep 1; done
  lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E 2>/dev/null && lpadmin -d PDF
fi
dotnet build tests/CodeBase.Tests/CodeBase.Tests.vbproj -nologo -v:q -clp:ErrorsOnly
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
out="$(mktemp -d)"
# Mono now and then aborts the whole runner on a native heap fault (in libgdiplus); then it runs again. The runner
# gets a session of its own (Mono's crash handling must not reach this script) and a time limit (it may hang).
for attempt in 1 2 3; do
  MONO_IOMAP=all timeout 600 setsid xvfb-run -a -s "-screen 0 1600x1000x24" mono "$runner" \
    tests/CodeBase.Tests/bin/Debug/net48/CodeBase.Tests.dll -noshadow -noappdomain -xml "$out/results.xml" || true
  [ -s "$out/results.xml" ] && break
  echo "The test runner stopped without results; running the tests again."
done
python3 - "$out/results.xml" <<'P'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find('assembly')
total, failed, skipped = int(a.get('total')), int(a.get('failed')) + int(a.get('errors')), int(a.get('skipped'))
print(f"{total - failed - skipped} passed, {failed} failed, {skipped} skipped")
sys.exit(1 if failed or total == 0 else 0)
P
