#!/bin/bash
# Stand-in setup (not part of the program): puts the board's stand-in (stubs/device) on a
# virtual serial line, $DEVICE_PORT (/dev/ttyUSB0) <-> socat <-> $DEVICE_DIR/device, runs the
# given command with the pty fix (stubs/ptyfix.c) preloaded, then stops the stand-in and the line.
# The stand-in's log is $DEVICE_DIR/device.log. FONTCONFIG_FILE gives the program the fonts of
# stubs/fonts.conf.
set -u
root=$(cd "$(dirname "$0")/.." && pwd)
export DEVICE_DIR=${DEVICE_DIR:-/tmp/datatransfer-device}
export DEVICE_PORT=${DEVICE_PORT:-/dev/ttyUSB0}
export DEVICE_LOG=$DEVICE_DIR/device.log
export FONTCONFIG_FILE=$root/stubs/fonts.conf
mkdir -p "$DEVICE_DIR"
cc -shared -fPIC -o "$root/stubs/ptyfix.so" "$root/stubs/ptyfix.c" -ldl || exit 1
socat pty,raw,echo=0,link="$DEVICE_PORT" pty,raw,echo=0,link="$DEVICE_DIR/device" &
socat_pid=$!
for i in $(seq 50); do [ -e "$DEVICE_DIR/device" ] && [ -e "$DEVICE_PORT" ] && break; sleep 0.1; done
mono "$root/stubs/device/bin/Debug/net48/Device.exe" "$DEVICE_DIR/device" > "$DEVICE_LOG" 2>&1 &
device_pid=$!
echo "device stand-in on $DEVICE_PORT, log: $DEVICE_LOG" >&2
LD_PRELOAD=$root/stubs/ptyfix.so MONO_IOMAP=all "$@"
rc=$?
kill $device_pid $socat_pid 2>/dev/null
wait 2>/dev/null
exit $rc
