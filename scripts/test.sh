#!/bin/bash
# The test command: installs what is missing, starts the services, builds everything and runs the
# tests under Mono and Xvfb, closing with the line "N passed, N failed".
cd "$(dirname "$0")/.."
bash scripts/setup.sh || exit 1
dotnet build Project.sln -v q -nologo 2>&1 | grep -E " error |Build succeeded" | sort -u
[ "${PIPESTATUS[0]}" = 0 ] || exit 1
bash scripts/sqlserver.sh || exit 1
export MONO_IOMAP=all LANG=C.UTF-8 CUPS_SERVER=127.0.0.1:6310
xvfb-run -a dotnet test tests/Tests.vbproj --no-build 2>&1 | tee run/test.log | grep -vE "^\s*$"
P=$(grep -E "^(Passed|Failed)!" run/test.log | sed -E 's/.*Passed: *([0-9]+).*/\1/' | awk '{s+=$1} END {print s+0}')
F=$(grep -E "^(Passed|Failed)!" run/test.log | sed -E 's/.*Failed: *([0-9]+).*/\1/' | awk '{s+=$1} END {print s+0}')
echo "${P:-0} passed, ${F:-0} failed"
[ "${P:-0}" -gt 0 ] && [ "${F:-0}" = 0 ]
