#!/usr/bin/env bash
# Builds IXMEBEX and starts it under Mono in the working folder run/, where C:\IXMEBEX\... lies as
# run/C:/IXMEBEX/... (the database, made from src/IXMEBEX1.sql when missing, and the reports).
# "./start.sh test" builds and runs the tests instead.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all LANG=en_US.UTF-8
# Process.Start("c:\ixmebex\pdfx.cmd") runs /ixmebex/pdfx.cmd under Mono.
install -D -m 755 stubs/pdfx.cmd /ixmebex/pdfx.cmd
if [ "${1:-}" = test ]; then exec dotnet test tests; fi
dotnet build src -c Release -nologo -v q
mkdir -p run/C:/IXMEBEX/DB run/C:/IXMEBEX/REPORTS
cd run
[ -f C:/IXMEBEX/DB/IXMEBEX1.accdb ] || sqlite3 C:/IXMEBEX/DB/IXMEBEX1.accdb < ../src/IXMEBEX1.sql
exec mono ../src/bin/Release/net48/IXMEBEX.exe
