#!/bin/bash
# The printer: a device, not rebuilt. Debian's CUPS with a PDF queue (printer-driver-cups-pdf) takes the
# print jobs: starts cupsd when it is not running and adds the queue "PDF" as the default printer, on Letter
# paper. Printed pages land as PDF files in the printing user's ~/PDF (cups-pdf.conf's Out).
command -v cupsd >/dev/null || { echo "CUPS is not installed (apt-get install cups printer-driver-cups-pdf)" >&2; exit 1; }
running() { lpstat -r 2>/dev/null | grep -qx "scheduler is running"; }   # lpstat -r exits 0 either way
running || cupsd
for i in $(seq 1 20); do running && break; sleep 0.5; done
if ! lpstat -v PDF >/dev/null 2>&1; then
  lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -o PageSize=Letter 2>/dev/null
  lpadmin -d PDF
fi
echo "Printer PDF (CUPS): pages land in ~/PDF"
