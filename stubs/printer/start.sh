#!/bin/sh
# start.sh - the printer's stand-in: Debian's CUPS with the cups-pdf printer (packages cups and
#   printer-driver-cups-pdf). Starts cupsd where it isn't running and, where there is no default
#   queue, adds the cups-pdf queue PDF as the default. Printed pages land as PDF files in the PDF
#   folder of the printing user's home (cups-pdf's Out ${HOME}/PDF). Both steps need root.
PATH=$PATH:/usr/sbin
lpstat -r 2>/dev/null | grep -q 'is running' || cupsd || exit 1
lpstat -d 2>/dev/null | grep -q 'destination:' && exit 0
lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd && lpadmin -d PDF
