#!/usr/bin/env bash
# Stands in for the users' printer: a CUPS queue named "${1:-PDF}" on Debian's cups-pdf, which writes every job it
# gets as a PDF into cups-pdf's output folder (Out in /etc/cups/cups-pdf.conf: ~/PDF of the user who printed).
# ZalleNor prints to it through System.Drawing (frmMain.SendToPrinter) when the profile names the queue as printer.
# Starts cupsd when it isn't running, then adds (or replaces) the queue.
set -euo pipefail
name="${1:-PDF}"
pgrep -x cupsd >/dev/null || cupsd
for _ in $(seq 50); do [ "$(lpstat -r 2>/dev/null)" = "scheduler is running" ] && break; sleep 0.2; done
lpadmin -p "$name" -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E
