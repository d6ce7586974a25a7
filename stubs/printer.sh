#!/usr/bin/env bash
# The printer of this machine: starts CUPS when it is down and adds the queue PDF of Debian's
# cups-pdf when it is missing (printed pages land as PDF files in cups-pdf's output folder, see Out
# in /etc/cups/cups-pdf.conf), and makes it the default printer.
set -euo pipefail
pgrep -x cupsd >/dev/null || /usr/sbin/cupsd
for _ in $(seq 1 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E
fi
lpadmin -d PDF
