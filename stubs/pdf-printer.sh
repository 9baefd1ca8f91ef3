#!/bin/bash
# Stand-in for a printer: a CUPS queue named PDF on the cups-pdf backend, made the default
# destination, so that printing writes each job as a PDF (into the Out folder of
# /etc/cups/cups-pdf.conf, by default ~/PDF). Starts cupsd where it is not running.
set -e
SUDO=$([ "$(id -u)" = 0 ] || echo sudo)
if ! dpkg -s cups printer-driver-cups-pdf >/dev/null 2>&1; then
    $SUDO apt-get update
    DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y --no-install-recommends cups printer-driver-cups-pdf
fi
pgrep -x cupsd >/dev/null || $SUDO /usr/sbin/cupsd
until lpstat -r | grep -qx "scheduler is running"; do sleep 1; done
$SUDO lpadmin -p PDF -E -v cups-pdf:/ -m "$(lpinfo -m | grep -i cups-pdf | head -1 | cut -d' ' -f1)"
$SUDO cupsenable PDF
$SUDO cupsaccept PDF
$SUDO lpadmin -d PDF
