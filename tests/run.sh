#!/usr/bin/env bash
# The test command: builds everything, loads the schema into a fresh test database, starts the
# services (scripts/services.sh) and runs the VB tests under Mono and Xvfb.
# Ends with "N passed, N failed"; exits non-zero on a failure.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build talleRio.sln -nologo -v q -clp:ErrorsOnly
DB=${TALLE_TEST_DB:-talle_test}
mysqladmin ping >/dev/null 2>&1 && mysql -e "DROP DATABASE IF EXISTS $DB"
pgrep -f "mono VanServer.exe" >/dev/null && van_was_running=1 || van_was_running=0
scripts/services.sh "$DB"
[ $van_was_running = 1 ] || trap "kill $(pgrep -f 'mono VanServer.exe')" EXIT
cd bin
LANG=ko_KR.EUC-KR MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono talleRio.Tests.exe "$@"
