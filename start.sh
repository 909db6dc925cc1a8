#!/bin/bash
# Builds the program and the board's stand-in, then starts the program on the stand-in's line.
set -e
root=$(cd "$(dirname "$0")" && pwd)
dotnet build "$root/src/DataTransferWizard.vbproj" -v q -nologo
dotnet build "$root/stubs/device/Device.vbproj" -v q -nologo
display=()
[ -n "${DISPLAY:-}" ] || display=(xvfb-run -a)
exec bash "$root/stubs/with-device.sh" "${display[@]}" mono "$root/src/bin/Debug/net48/DataTransferWizard.exe"
