#!/usr/bin/env bash
# Installs what the build, the tests and the start need from Debian's packages (faketime runs the tests
# as of the data's day), starts CUPS and adds the CUPS-PDF queue "MICR" that stands in for the MICR check printer.
set -e
need=()
for p in mono-complete xvfb cups cups-bsd printer-driver-cups-pdf faketime; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 1 20); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
lpstat -p MICR >/dev/null 2>&1 || lpadmin -p MICR -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
