#!/bin/bash
# Installiert, was fehlt, baut BrareNo mit den Stand-ins und führt alle Tests aus.
# Die Tests laufen auf eigenen, frischen Daten: eigene Datenbank und Shop-Datenbank, ERP-Daten
# und CommonAppDataFolder (/usr/share/BrareNo, in einem eigenen Mount-Namensraum überblendet),
# so bleiben die Daten des Anwenders unberührt. Ebenso bekommt der Lauf eine eigene /etc/hosts, in
# der der Host-Name des Update-Servers auf eine eigene Loopback-Adresse zeigt (UPDATE_ADRESSE);
# Tests starten den Update-Server-Stand-in dort selbst. BRARENO_REPO nennt den Checkout.
# Letzte Zeile: "N passed, N failed" aus der Zusammenfassung des xunit-Runners.
set -e
cd "$(dirname "$0")/.."
repo=$(pwd)
bash scripts/pakete.sh >/tmp/brareno-pakete.log 2>&1 || { cat /tmp/brareno-pakete.log; exit 1; }
dotnet build tests/BrareNo.Tests.vbproj -nologo -clp:ErrorsOnly
cd tests/bin/Debug/net48
# MONO_DEBUG: ein Absturz von Mono beendet den Lauf gleich, statt im Absturzbericht zu hängen.
export LANG=de_DE.UTF-8 MONO_IOMAP=all BRARENO_REPO="$repo" MONO_DEBUG=no-gdb-backtrace

# Ein Lauf dauert etwa eine Minute. Bricht Mono selbst ab oder hängt (Zeitgrenze), wird der Lauf
# einmal auf neuen Daten wiederholt; fehlgeschlagene Tests werden nicht wiederholt.
for versuch in 1 2; do
  T=$(mktemp -d /tmp/brareno-test.XXXX)
  chmod 0777 "$T"
  mkdir -p "$T/appdata" "$T/fb"
  chown firebird:firebird "$T/fb" 2>/dev/null || true
  cp -r "$repo/stubs/BpNT/Daten" "$T/bpnt"
  BRARENO_FB_DATA="$T/fb" BRARENO_INI_DIR="$T/appdata/Datenbank" bash "$repo/scripts/firebird.sh"
  export UPDATE_ADRESSE="127.0.$((RANDOM % 250 + 1)).$((RANDOM % 250 + 2))"
  { grep -v "updates.example" /etc/hosts; echo "$UPDATE_ADRESSE updates.example"; } > "$T/hosts"
  export BRARENO_TESTORDNER="$T" BPNT_DATEN="$T/bpnt" BRARENO_FDB="$T/fb/BRARENO.FDB" BRARENO_SHOP_FDB="$T/fb/SHOP.FDB"
  set +e
  unshare -m bash -c "mkdir -p /usr/share/BrareNo && mount --bind '$T/appdata' /usr/share/BrareNo && mount --bind '$T/hosts' /etc/hosts && exec xvfb-run -a -s '-screen 0 1280x1024x24' timeout -k 10 420 mono runner/xunit.console.exe BrareNo.Tests.dll -noappdomain -parallel none -verbose" 2>&1 | tee "$T/tests.log"
  rc=${PIPESTATUS[0]}
  set -e
  grep -q "=== TEST EXECUTION SUMMARY ===" "$T/tests.log" && break
  echo "Testlauf ohne Zusammenfassung beendet (rc=$rc)"
done

python3 - "$T/tests.log" <<'PY'
import re,sys
t=open(sys.argv[1],encoding='utf-8',errors='replace').read()
m=re.findall(r'Total: (\d+), Errors: (\d+), Failed: (\d+), Skipped: (\d+)',t)
if not m:
    print("0 passed, 1 failed"); raise SystemExit
tot,err,fail,skip=map(int,m[-1])
line=f"{tot-fail-skip-err} passed, {fail+err} failed"+(f", {skip} skipped" if skip else "")
print(line)
PY
exit $rc
