#!/usr/bin/env bash
# Sets up a Debian machine (as root) for building, testing and starting MinoLor: Mono and Xvfb;
# CUPS with the cups-pdf queue PDF as the default printer; the en_US.ISO-8859-1 locale, so that
# Mono's Encoding.Default is the Windows code page that the messages' marks (Chr(251) to
# Chr(255)) need; then builds everything and installs the files that the code reads from fixed
# places: the lookup tables in ProgramFiles\Keystone Client\DI and RVStandAlone in
# ProgramFiles\ObteZo\MinoLor (ProgramFiles is /opt under Mono).
set -euo pipefail
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive
apt-get update -qq
apt-get install -y -qq mono-complete xvfb xauth cups cups-pdf locales >/dev/null
localedef -i en_US -f ISO-8859-1 en_US.ISO-8859-1
pgrep -x cupsd >/dev/null || cupsd
until lpstat -r >/dev/null 2>&1; do sleep 1; done
lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
lpoptions -d PDF >/dev/null
dotnet build MinoLor.slnx
mkdir -p "/opt/Keystone Client/DI" /opt/ObteZo/MinoLor
cp 002_MinoLor/src/DI/*.txt "/opt/Keystone Client/DI/"
cp -r 002_MinoLor/RVStandAlone/bin/Debug/net48/. /opt/ObteZo/MinoLor/
