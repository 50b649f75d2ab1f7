#!/usr/bin/env bash
# Starts CUPS with the cups-pdf virtual printer "PDF" as the default, so Print and PrintPreview
# have a printer under Mono. The PDFs land in ~/PDF (cups-pdf's default).
pgrep -x cupsd >/dev/null || (cupsd -f >/dev/null 2>&1 &)
for i in $(seq 1 20); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
