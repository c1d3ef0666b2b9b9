#!/bin/bash
# Installiert, was BrareNo auf einem neuen Debian-Rechner braucht (nur was fehlt; Firebird: firebird.sh).
set -e
pakete="mono-complete xvfb xauth libgdiplus python3-aiosmtpd fonts-dejavu-core locales"
fehlt=""
for p in $pakete; do
  dpkg -s "$p" >/dev/null 2>&1 || fehlt="$fehlt $p"
done
if [ -n "$fehlt" ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q $fehlt
fi
# start.sh und test.sh starten Mono mit LANG=de_DE.UTF-8: deutsche Datums- und Zahltexte und UTF-8 als
# Zeichensatz (auch der Firebird-Verbindungen); die Locale anlegen, wenn sie fehlt.
if ! locale -a 2>/dev/null | grep -qix 'de_DE\.utf-\?8'; then
  localedef -i de_DE -f UTF-8 de_DE.UTF-8
fi
