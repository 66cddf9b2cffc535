#!/usr/bin/env bash
# Stand-in for the printer, a device: a PDF printer from Debian's packages (cups with
# printer-driver-cups-pdf), made the system's default printer. Each print job lands as a PDF
# file in ~/PDF of the user who printed.
set -e
if ! command -v lpadmin >/dev/null || [ ! -e /usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq cups printer-driver-cups-pdf >/dev/null
fi
running() { lpstat -r 2>/dev/null | grep -q "is running"; }
running || service cups start >/dev/null || /usr/sbin/cupsd
for i in 1 2 3 4 5 6 7 8 9 10; do running && break; sleep 1; done
lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_noopt.ppd
lpadmin -d PDF
