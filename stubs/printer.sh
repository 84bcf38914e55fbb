#!/usr/bin/env bash
# Stand-in for a printer (a device these machines lack): starts Debian's CUPS with a cups-pdf
# queue named PDF as the default printer, so a printed report lands as a PDF file in cups-pdf's
# Out folder (see /etc/cups/cups-pdf.conf, ~/PDF for the printing user). Safe to run again.
set -e
service cups start >/dev/null
until lpstat -r >/dev/null 2>&1; do sleep 1; done
lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_noopt.ppd -E 2>/dev/null
lpadmin -d PDF
