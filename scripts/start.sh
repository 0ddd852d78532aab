#!/bin/bash
# Builds and starts GarroNo with its stand-ins from stubs/: the school holidays server (as the
# HTTP proxy) and the browser and mail programs (first on PATH). It shows on $DISPLAY, or on an
# Xvfb of its own (screen size XVFB_SCREEN, 800x600x24 by default) when none is given.
set -eu
cd "$(dirname "$0")/.."
bash scripts/setup.sh
dotnet build src/GarroNo.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build stubs/HolidayServer/HolidayServer.vbproj -nologo -v q -clp:ErrorsOnly
export LANG=fr_FR.UTF-8 MONO_IOMAP=all
. scripts/xvfb.sh
trap 'kill $XVFB_PIDS 2>/dev/null' EXIT
if [ -z "${DISPLAY:-}" ]; then
    start_xvfb "${XVFB_SCREEN:-800x600x24}"
    export DISPLAY=$XVFB_DISPLAY
    echo "GarroNo: DISPLAY=$DISPLAY"
fi
port=${HOLIDAY_SERVER_PORT:-8737}
mono stubs/HolidayServer/bin/HolidayServer.exe "$port" stubs/HolidayServer/www &
XVFB_PIDS="$XVFB_PIDS $!"
export http_proxy=http://127.0.0.1:$port PATH="$PWD/stubs/programs:$PATH"
cd src/bin
mono GarroNo.exe
