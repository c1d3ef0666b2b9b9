#!/bin/bash
# Installiert, was fehlt, baut BrareNo mit den Stand-ins und führt alle Tests aus.
# Letzte Zeile: "N passed, N failed" aus der Zusammenfassung des xunit-Runners.
set -e
cd "$(dirname "$0")/.."
bash scripts/pakete.sh >/tmp/brareno-pakete.log 2>&1 || { cat /tmp/brareno-pakete.log; exit 1; }
bash scripts/firebird.sh
dotnet build tests/BrareNo.Tests.vbproj -nologo -clp:ErrorsOnly
cd tests/bin/Debug/net48
set +e
LANG=de_DE.UTF-8 MONO_IOMAP=all xvfb-run -a mono runner/xunit.console.exe BrareNo.Tests.dll -noappdomain -parallel none | tee /tmp/brareno-tests.log
rc=${PIPESTATUS[0]}
set -e
python3 - <<'PY'
import re
t=open('/tmp/brareno-tests.log',encoding='utf-8',errors='replace').read()
m=re.findall(r'Total: (\d+), Errors: (\d+), Failed: (\d+), Skipped: (\d+)',t)
if not m:
    print("0 passed, 1 failed"); raise SystemExit
tot,err,fail,skip=map(int,m[-1])
line=f"{tot-fail-skip-err} passed, {fail+err} failed"+(f", {skip} skipped" if skip else "")
print(line)
open('/tmp/brareno-summary.txt','w').write(line+"\n")
PY
exit $rc
