#!/bin/sh
# Printer stand-in: Debian's CUPS with a cups-pdf queue "PDF" as the default printer.
# Printed pages land as PDF files in cups-pdf's output folder, ~/PDF of the user who prints.
# Running it again is harmless.
set -e
pgrep -x cupsd >/dev/null || cupsd
for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r >/dev/null 2>&1 && break; sleep 1; done
lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
