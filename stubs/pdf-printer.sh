#!/usr/bin/env bash
# Stand-in for a printer: a CUPS queue "PDF" (cups-pdf) as the default printer, so that Mono sees
# one printer, print previews work, and printed pages land as PDF files in ~/PDF/.
# Needs the Debian packages cups and printer-driver-cups-pdf; run as root (sudo is used if not).
set -e
SUDO=""; [ "$(id -u)" = 0 ] || SUDO=sudo
$SUDO mkdir -p /var/spool/cups-pdf "$HOME/PDF"
pgrep -x cupsd >/dev/null || $SUDO cupsd
for i in $(seq 1 20); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
if ! lpstat -p PDF >/dev/null 2>&1; then
  $SUDO lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
fi
$SUDO lpadmin -d PDF
# cups-pdf writes to ~/PDF of the printing user; for root that is /root/PDF.
$SUDO sed -i 's|^#\?Out .*|Out ${HOME}/PDF|' /etc/cups/cups-pdf.conf 2>/dev/null || true
lpstat -d
