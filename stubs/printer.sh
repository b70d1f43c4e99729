#!/usr/bin/env bash
# Stand-in for a real printer: starts CUPS and adds a queue "PDF" (cups-pdf) as the default printer.
# Each job lands as a PDF file in $HOME/PDF. Needs the Debian packages cups and printer-driver-cups-pdf.
set -eu
mkdir -p /run/cups
running() { lpstat -r 2>/dev/null | grep -q "is running"; }
running || cupsd
for i in $(seq 1 50); do running && break; sleep 0.2; done
lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpoptions -d PDF >/dev/null
