#!/usr/bin/env bash
# The start: builds, starts MariaDB, the printer stand-in and the VAN stand-in, then opens the
# list screen through the example host.   Usage: examples/Host/start.sh [--kiosk]
set -e
cd "$(dirname "$0")/../.."
dotnet build talleRio.sln -nologo -v q -clp:ErrorsOnly
scripts/services.sh
cd bin
LANG=ko_KR.EUC-KR MONO_IOMAP=all exec mono Host.exe "$@"
