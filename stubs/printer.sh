#!/usr/bin/env bash
# Printer stand-in: these machines have no printer, and with no CUPS queue PrintDocument.Print
# throws InvalidPrinterException. This starts cupsd and makes a cups-pdf queue, PDF, the default
# printer, so that 印刷 works; each printed page lands as a PDF in ~/PDF.
set -e
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 1 20); do
    lpstat -r >/dev/null 2>&1 && break
    sleep 0.5
done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E
lpadmin -d PDF
