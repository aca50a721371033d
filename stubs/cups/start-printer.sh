#!/bin/sh
# Stands in for the desktop's printer: starts Debian's CUPS (without systemd, as on a CI machine)
# and sets up its PDF printer "PDF" (printer-driver-cups-pdf) as the default queue, so that
# System.Drawing.Printing lists it and a print job becomes a PDF file in ~/PDF of the user who
# printed (cups-pdf's "Out" setting). Installs nothing: apt-get install cups printer-driver-cups-pdf
# first. Run as root; running it again changes nothing.
set -e
if ! LC_ALL=C lpstat -r 2>/dev/null | grep -qx "scheduler is running"; then
    mkdir -p /run/cups
    cupsd
    i=0
    until LC_ALL=C lpstat -r 2>/dev/null | grep -qx "scheduler is running"; do
        i=$((i + 1)); [ $i -le 50 ] || { echo "cupsd did not start" >&2; exit 1; }
        sleep 0.2
    done
fi
lpstat -v PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E
lpadmin -d PDF
