#!/bin/bash
# Stand-in for the real printer, written for this project: starts CUPS and adds the cups-pdf
# virtual printer "PDF" as the default printer, so that direct print (F6) and
# System.Drawing.Printing under Mono have a printer to print to. Each job becomes a PDF file.
# Needs Debian's cups and printer-driver-cups-pdf; run as root. Safe to run again.
#
# Where the PDFs land: cups-pdf writes to its "Out" setting in /etc/cups/cups-pdf.conf
# (${HOME}/PDF of the user who printed, by default). A job printed by root (CI and these
# sessions run as root) lands in /root/PDF; a job whose user is unknown to the system goes to
# the AnonDirName folder, /var/spool/cups-pdf/ANONYMOUS. The file is named after the job title
# and number; Mono's printing sends no title, so a report printed from the program arrives as
# /root/PDF/Untitled___1__enable-job_<job id>.pdf (the newest file there is the last job).
set -euo pipefail

PRINTER=PDF
PPD_NAME=lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
PPD_FILE=/usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd

if ! command -v cupsd >/dev/null || [ ! -e /usr/lib/cups/backend/cups-pdf ]; then
    echo "start-printer: cups and printer-driver-cups-pdf are not installed" >&2
    exit 1
fi

# Start the scheduler unless it is already up.
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
    cupsd
    for _ in $(seq 1 50); do
        lpstat -r 2>/dev/null | grep -q "is running" && break
        sleep 0.2
    done
fi
lpstat -r | grep -q "is running" || { echo "start-printer: cupsd did not start" >&2; exit 1; }

# Add the virtual printer once (by the driver name, else by the PPD file) and make it the default.
if ! lpstat -p "$PRINTER" >/dev/null 2>&1; then
    lpadmin -p "$PRINTER" -v cups-pdf:/ -m "$PPD_NAME" -E 2>/dev/null \
        || lpadmin -p "$PRINTER" -v cups-pdf:/ -P "$PPD_FILE" -E
fi
cupsenable "$PRINTER"
cupsaccept "$PRINTER"
lpadmin -d "$PRINTER"

# Tell where the PDFs of this user's jobs will be written.
out=$(awk '$1 == "Out" { $1 = ""; sub(/^ /, ""); print; exit }' /etc/cups/cups-pdf.conf 2>/dev/null || true)
out=${out:-'${HOME}/PDF'}
home=$(getent passwd "$(id -un)" | cut -d: -f6)
echo "printer $PRINTER ready (default); PDFs of $(id -un)'s jobs go to ${out//\$\{HOME\}/$home}" \
     "(unknown users: /var/spool/cups-pdf/ANONYMOUS)"
