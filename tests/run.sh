#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, and runs the tests under Mono and Xvfb in
# xunit's console runner beside them.
set -e
cd "$(dirname "$0")"
export LANG=en_US.ISO-8859-1 LC_ALL=en_US.ISO-8859-1 MONO_IOMAP=all
dotnet build -nologo -v q . >/dev/null
cd bin/Debug/net48
rm -f config.ini last.ini
set +e
timeout 1200 xvfb-run -a mono xunit.console.exe k2pdfoptgui20.Tests.dll -noshadow -parallel none -verbose > test.log 2>&1
rc=$?
grep -vE '^\s+at |^(System\.|Finalization)' test.log
# The plain closing line, from xunit's summary.
grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+' test.log | awk -F'[:,] ' '{ print $2 - $6 " passed, " $6 + $4 " failed" }'
pkill -f jwserver.exe
exit $rc
