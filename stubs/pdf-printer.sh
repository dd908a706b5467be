#!/bin/bash
# Printer stand-in: there is no printer here. This starts CUPS when it isn't running and makes
# the cups-pdf queue PDF the default printer, so that printed pages land as PDF files in ~/PDF.
set -e
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
