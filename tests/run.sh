#!/usr/bin/env bash
# Builds everything and runs the tests under Mono, with the services they need:
# CUPS with the PDF printer "PDF" (writes each job as a PDF file into run/pdf) and the label printer
# "LabelPrinter" (raw, to 127.0.0.1:9100).
set -euo pipefail
cd "$(dirname "$0")/.."
root=$(pwd)
mkdir -p run/pdf

dotnet build Valtatia.sln -nologo -v q

# The database the tests use: MariaDB and the SQL Server stand-in, PCS and SMS made when missing.
bash stubs/SqlServer/db.sh

# CUPS and its PDF printer for the system-printer tests.
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 1 20); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
sed -i "s|^#\?Out .*|Out $root/run/pdf|" /etc/cups/cups-pdf.conf
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
lpadmin -d PDF
# The label printer the settings name (CABPXQPrinterName), a raw queue on the network printer stand-in.
lpstat -p LabelPrinter >/dev/null 2>&1 || lpadmin -p LabelPrinter -v socket://127.0.0.1:9100 -E
export PRINTER_PDF_FOLDER="$root/run/pdf"

# The tests run in their folder as the program runs in its own, with the folders its settings name
# (see start.sh).
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
cd tests/Valtatia.Tests/bin/Debug/net48
# The program's shipped V2 settings, as a fresh install has them (its screens save them back).
cp "$root/002_ValtatiaPCSInterface/src/AppSettings.xml" .
mkdir -p logs LabelData C: /127.0.0.1/Espera/Import/Slave
LANG=en_AU.UTF-8 MONO_IOMAP=all bash "$root/display.sh" mono "$runner" Valtatia.Tests.dll -noshadow
