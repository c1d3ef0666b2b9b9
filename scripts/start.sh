#!/bin/bash
# Startet BrareNo wie ein Anwender: Datenbankserver, Stand-ins, INI und Datenbanken, dann BrareNo.exe
# auf dem Bildschirm des Anwenders (DISPLAY) oder, wo keiner ist, unter Xvfb.
set -e
cd "$(dirname "$0")/.."
bash scripts/pakete.sh >/tmp/brareno-pakete.log 2>&1 || { cat /tmp/brareno-pakete.log; exit 1; }
bash scripts/firebird.sh
[ -f stubs/UpdateServer/start.sh ] && bash stubs/UpdateServer/start.sh
dotnet build src/BrareNo.vbproj -nologo -clp:ErrorsOnly
cd src/bin/Debug/net48
export LANG=de_DE.UTF-8 MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then
  exec mono BrareNo.exe "$@"
else
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono BrareNo.exe "$@"
fi
