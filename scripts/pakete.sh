#!/bin/bash
# Installiert, was BrareNo auf einem neuen Debian-Rechner braucht (nur was fehlt; Firebird: firebird.sh).
set -e
pakete="mono-complete xvfb xauth libgdiplus python3-aiosmtpd fonts-dejavu-core"
fehlt=""
for p in $pakete; do
  dpkg -s "$p" >/dev/null 2>&1 || fehlt="$fehlt $p"
done
if [ -n "$fehlt" ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q $fehlt
fi
