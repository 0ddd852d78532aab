#!/bin/bash
# Installs what is missing, builds, then runs all the tests under Xvfb: those of the small
# (landscape) screen on a 320x240 screen, the others on an 800x600 one.
set -eu
cd "$(dirname "$0")/.."
bash scripts/setup.sh
dotnet build tests/GarroNo.Tests.vbproj -nologo -v q -clp:ErrorsOnly
export LANG=fr_FR.UTF-8 MONO_IOMAP=all
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
. scripts/xvfb.sh
trap 'kill $XVFB_PIDS 2>/dev/null' EXIT
rc=0
start_xvfb 800x600x24
DISPLAY=$XVFB_DISPLAY mono "$runner" tests/bin/GarroNo.Tests.dll -noshadow -parallel none -notrait Screen=Small -xml tests/bin/results.xml || rc=1
start_xvfb 320x240x24
DISPLAY=$XVFB_DISPLAY mono "$runner" tests/bin/GarroNo.Tests.dll -noshadow -parallel none -trait Screen=Small -xml tests/bin/results-small.xml || rc=1
passed=0; failed=0
for f in tests/bin/results.xml tests/bin/results-small.xml; do
    [ -f "$f" ] || { rc=1; continue; }
    passed=$((passed + $(grep -o '<assembly [^>]*' "$f" | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*')))
    failed=$((failed + $(grep -o '<assembly [^>]*' "$f" | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*')))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] || rc=1
exit $rc
