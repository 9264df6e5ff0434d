#!/usr/bin/env bash
# The test command: builds everything, loads the schema into a fresh test database, starts the
# services (scripts/services.sh) and runs the VB tests under Mono and Xvfb.
# Ends with "N passed, N failed"; exits non-zero on a failure.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build talleRio.sln -nologo -v q -clp:ErrorsOnly
mysqladmin ping >/dev/null 2>&1 && mysql -e "DROP DATABASE IF EXISTS talle_test"
scripts/services.sh talle_test
cd bin
LANG=ko_KR.EUC-KR MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono talleRio.Tests.exe "$@"
