#!/usr/bin/env bash
# Stand-in for a printer: CUPS with cups-pdf (apt: cups printer-driver-cups-pdf), a PDF printer.
# Run as root: it starts cupsd and makes the printer "PDF" the default. Each job lands as a PDF in
# ~/PDF of the user who printed.
set -e
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E
lpadmin -d PDF
