#!/usr/bin/env bash
# Richtet den Firebird-3-Server für BrareNo ein (als root, auf einem neuen Debian; mehrfach
# aufrufbar, ein zweiter Lauf ändert nichts):
#  - installiert firebird3.0-server und firebird3.0-utils, falls sie fehlen,
#  - startet den Server (fbguard) auf localhost:3050, falls er nicht läuft,
#  - setzt das Kennwort von SYSDBA einmal auf masterkey (so meldet sich das Programm an),
#  - legt die programmeigene Datenbank BRARENO.FDB aus src/BrareNo.sql und die Shop-Datenbank
#    SHOP.FDB aus stubs/ShopDB/shop.sql an, wenn sie fehlen,
#  - schreibt BrareNo.INI ([Database] FBServer, DATABASEALIAS) in CommonAppDataFolder\Datenbank,
#    wenn sie fehlt.
# Umgebungsvariablen (für Tests mit eigenen Ordnern):
#  BRARENO_FB_DATA  Ordner der Datenbankdateien  (Vorgabe /var/lib/firebird/3.0/data)
#  BRARENO_INI_DIR  Ordner der BrareNo.INI        (Vorgabe /usr/share/BrareNo/Datenbank;
#                   unter Mono ist CommonApplicationData /usr/share, CommonAppDataFolder
#                   also /usr/share/BrareNo)
set -euo pipefail

REPO="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
DATA_DIR="${BRARENO_FB_DATA:-/var/lib/firebird/3.0/data}"
INI_DIR="${BRARENO_INI_DIR:-/usr/share/BrareNo/Datenbank}"
OWN_DB="$DATA_DIR/BRARENO.FDB"
SHOP_DB="$DATA_DIR/SHOP.FDB"
PWFILE=/etc/firebird/3.0/SYSDBA.password
FB_USER=firebird

# 1. Pakete
#    Der Dienst des Pakets startet ohne systemd nicht zuverlässig; damit die Installation daran
#    nicht scheitert, verbietet ein vorübergehendes policy-rc.d den Start (Schritt 2 startet selbst).
if ! dpkg -s firebird3.0-server firebird3.0-utils >/dev/null 2>&1; then
    apt-get update
    if [ ! -e /usr/sbin/policy-rc.d ]; then
        printf '#!/bin/sh\nexit 101\n' > /usr/sbin/policy-rc.d
        chmod +x /usr/sbin/policy-rc.d
        trap 'rm -f /usr/sbin/policy-rc.d' EXIT
    fi
    DEBIAN_FRONTEND=noninteractive apt-get install -y firebird3.0-server firebird3.0-utils
fi

# 2. Server: der Dienst startet in dieser Umgebung nicht von selbst, daher fbguard direkt,
#    als Benutzer firebird wie im Dienst des Pakets.
port_offen() { (exec 3<>/dev/tcp/127.0.0.1/3050) 2>/dev/null; }
if ! port_offen; then
    install -d -o "$FB_USER" -g "$FB_USER" -m 0770 /run/firebird3.0 /tmp/firebird
    runuser -u "$FB_USER" -- /usr/sbin/fbguard -daemon -forever
    for _ in $(seq 1 60); do
        port_offen && break
        sleep 0.5
    done
    port_offen || { echo "Firebird antwortet nicht auf localhost:3050" >&2; exit 1; }
fi

# isql mit Anmeldung: isql_als KENNWORT [isql-Argumente...]; SQL kommt über stdin.
isql_als() {
    local pw="$1"; shift
    isql-fb -q -bail -user SYSDBA -password "$pw" "$@"
}

# Legt eine Wegwerf-Datenbank an und löscht sie wieder; das SQL in $2 läuft dazwischen.
wegwerf_db() {
    local pw="$1" sql="$2" tmp
    tmp="/tmp/firebird/brareno_pw_$$.fdb"
    printf "CREATE DATABASE 'localhost:%s' USER 'SYSDBA' PASSWORD '%s';\n%s\nDROP DATABASE;\n" \
        "$tmp" "$pw" "$sql" | isql-fb -q -bail >/dev/null 2>&1
}

# Meldet sich nur beim Dienstverwalter an, legt nichts an.
anmeldung_ok() { fbsvcmgr localhost:service_mgr user SYSDBA password "$1" info_server_version >/dev/null 2>&1; }

# 3. SYSDBA-Kennwort einmal auf masterkey setzen (Debian vergibt ein zufälliges).
if ! anmeldung_ok masterkey; then
    [ -r "$PWFILE" ] || { echo "$PWFILE fehlt, SYSDBA-Kennwort unbekannt" >&2; exit 1; }
    ALT_PW="$(. "$PWFILE"; echo "${ISC_PASSWORD:-}")"
    wegwerf_db "$ALT_PW" "ALTER USER SYSDBA PASSWORD 'masterkey';" \
        || { echo "SYSDBA-Kennwort konnte nicht gesetzt werden" >&2; exit 1; }
    anmeldung_ok masterkey || { echo "Anmeldung mit masterkey schlägt fehl" >&2; exit 1; }
fi

# 4. Datenbanken anlegen, wenn sie fehlen.
install -d -o "$FB_USER" -g "$FB_USER" -m 0770 "$DATA_DIR"
db_anlegen() {
    local datei="$1" schema="$2"
    [ -e "$datei" ] && return 0
    if ! { printf "CREATE DATABASE 'localhost:%s' PAGE_SIZE 8192 DEFAULT CHARACTER SET NONE;\n" "$datei"
           cat "$schema"; } | isql_als masterkey; then
        rm -f "$datei"
        echo "Anlegen von $datei aus $schema fehlgeschlagen" >&2
        exit 1
    fi
    chown "$FB_USER:$FB_USER" "$datei"
    chmod 0660 "$datei"
}
db_anlegen "$OWN_DB" "$REPO/src/BrareNo.sql"
db_anlegen "$SHOP_DB" "$REPO/stubs/ShopDB/shop.sql"

# 5. BrareNo.INI für FB_Database_Connectionstring (Servermodus, Port 3050).
if [ ! -e "$INI_DIR/BrareNo.INI" ]; then
    mkdir -p "$INI_DIR"
    printf '[Database]\nFBServer=localhost\nDATABASEALIAS=%s\n' "$OWN_DB" > "$INI_DIR/BrareNo.INI"
fi
