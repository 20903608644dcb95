#!/usr/bin/env bash
# Installs and starts what soldaRia needs on this machine (run as root; each step is skipped when done).
set -euo pipefail
cd "$(dirname "$0")"
need=""
for p in mono-complete xvfb xauth mariadb-server cups printer-driver-cups-pdf fonts-nanum poppler-utils gcc libzint-dev; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi
# The Windows font names the code asks for (돋움, 굴림, 바탕, ...) map to Nanum.
cmp -s fonts/99-soldaria-korean.conf /etc/fonts/conf.d/99-soldaria-korean.conf || { cp fonts/99-soldaria-korean.conf /etc/fonts/conf.d/; fc-cache -f >/dev/null; }
mysqladmin ping >/dev/null 2>&1 || service mariadb start >/dev/null
lpstat -r 2>/dev/null | grep -q "is running" || { service cups start >/dev/null; sleep 2; }
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
  lpadmin -d PDF
fi
mysql < db/schema.sql
