#!/bin/bash
# Builds the program, the board's stand-in and the tests, then runs the tests on the stand-in's
# serial line under Xvfb.
set -eo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$root/stubs/device/Device.vbproj" -v q -nologo
dotnet build "$root/tests/Tests.vbproj" -v q -nologo
runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/nunit.consolerunner/3.22.0/tools/nunit3-console.exe)
cd "$root/tests/bin/Debug/net48"
bash "$root/stubs/with-device.sh" xvfb-run -a mono "$runner" Tests.dll --inprocess --noresult "$@" | tee console.txt
sed -n 's/^ *Test Count: [0-9]*, Passed: \([0-9]*\), Failed: \([0-9]*\).*/\1 passed, \2 failed/p' console.txt
