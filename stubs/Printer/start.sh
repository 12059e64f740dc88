#!/bin/bash
# Stand-in for a printer. Mono's printing (PrintDocument, PageSetupDialog, PrintPreviewDialog) asks
# CUPS for its printers and throws "No printers are installed" without one, so this starts the CUPS
# daemon and adds a default queue "PDF" that prints into PDF files (cups-pdf). Needs the Debian
# packages cups and cups-pdf (.ci/run installs them).
pgrep -x cupsd >/dev/null || cupsd || exit 1
for i in $(seq 1 20); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E 2>/dev/null || exit 1
fi
lpadmin -d PDF
