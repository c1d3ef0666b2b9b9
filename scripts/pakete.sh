#!/bin/bash
# Installiert, was BrareNo auf einem neuen Debian-Rechner braucht (nur was fehlt).
set -e
pakete="mono-complete xvfb xauth libgdiplus firebird3.0-server firebird3.0-utils python3-aiosmtpd fonts-dejavu-core"
fehlt=""
for p in $pakete; do
  dpkg -s "$p" >/dev/null 2>&1 || fehlt="$fehlt $p"
done
if [ -n "$fehlt" ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q $fehlt
fi
