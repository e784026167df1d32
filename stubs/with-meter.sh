#!/usr/bin/env bash
# Runs a command against the meter stand-in: builds the meter (meter/) and the line shim
# (lineshim.c), links a pseudo-terminal as /dev/ttyUSB0 with the meter on its far end, runs the
# command with the shim preloaded, and stops the link when the command ends.
# Usage: stubs/with-meter.sh METER_NUMBER COMMAND [ARGUMENT...]
set -eu
here=$(cd "$(dirname "$0")" && pwd)
number=$1
shift
dotnet build -nologo -v q "$here/meter/Meter.vbproj" >/dev/null
mkdir -p "$here/bin"
gcc -shared -fPIC -o "$here/bin/lineshim.so" "$here/lineshim.c" -ldl
socat pty,raw,echo=0,link=/dev/ttyUSB0 EXEC:"mono $here/meter/bin/Debug/net48/Meter.exe $number" &
link=$!
trap 'kill $link' EXIT
for try in $(seq 50); do [ -e /dev/ttyUSB0 ] && break; sleep 0.1; done
LD_PRELOAD=$here/bin/lineshim.so "$@"
