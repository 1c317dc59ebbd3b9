#!/usr/bin/env bash
# Stand-in for the site's own c:\ixmebex\pdfx.cmd, which the report starts: turns the report files
# C:\IXMEBEX\REPORTS\Sales.txt and Sumry.txt into Sales.pdf and Sumry.pdf beside them, with
# enscript and ps2pdf; a form feed starts a new page.
set -eu
cd C:/IXMEBEX/REPORTS
for f in Sales Sumry; do
  enscript -q -B -f Courier10 -o - "$f.txt" | ps2pdf - "$f.pdf"
done
