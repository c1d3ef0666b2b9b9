#!/bin/bash
# Startet den Ersatz des Update-Servers (updateserver.py neben dieser Datei) im Hintergrund auf
# 127.0.0.1:80 und lässt den Hostnamen updates.example, den src/frmHauptForm.vb für die Update-Prüfung
# und den Änderungstext nennt, über /etc/hosts auf 127.0.0.1 zeigen (braucht root).
# Mehrfach aufrufbar: der hosts-Eintrag kommt nur einmal hinein, ein zuvor so gestarteter Server wird
# beendet und mit den neuen Argumenten neu gestartet. Argumente gehen an updateserver.py, z.B.
# "--version 1536" oder "--changes DATEI" (ebenso über UPDATE_VERSION / UPDATE_CHANGES).
# Protokoll: /tmp/brareno-updateserver.log, Prozessnummer: /tmp/brareno-updateserver.pid.
set -e
DIR="$(cd "$(dirname "$0")" && pwd)"
HOST=updates.example
PIDFILE=/tmp/brareno-updateserver.pid

grep -qE "^127\.0\.0\.1[[:space:]]+(.*[[:space:]])?$HOST([[:space:]]|$)" /etc/hosts || echo "127.0.0.1 $HOST" >> /etc/hosts

if [ -f "$PIDFILE" ] && kill -0 "$(cat "$PIDFILE")" 2>/dev/null; then
    kill "$(cat "$PIDFILE")"
    while kill -0 "$(cat "$PIDFILE")" 2>/dev/null; do sleep 0.1; done
fi
nohup python3 "$DIR/updateserver.py" "$@" > /tmp/brareno-updateserver.log 2>&1 &
echo $! > "$PIDFILE"

for i in $(seq 50); do
    if (exec 3<>/dev/tcp/127.0.0.1/80) 2>/dev/null; then echo "Update-Server läuft (http://$HOST/, PID $(cat "$PIDFILE"))."; exit 0; fi
    kill -0 "$(cat "$PIDFILE")" 2>/dev/null || break
    sleep 0.1
done
echo "Update-Server startet nicht:" >&2; cat /tmp/brareno-updateserver.log >&2; exit 1
