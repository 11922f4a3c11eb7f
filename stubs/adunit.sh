#!/usr/bin/env bash
# Starts the ADunit stand-in (stubs/ADunit) on a pty linked as $ADUNIT_PORT (default
# /dev/ttyUSB9, a name that Set > Port lists). Its input voltage is the number in $ADUNIT_VIN
# (default /tmp/adunit_vin), read again for each reading.
set -e
here=$(cd "$(dirname "$0")" && pwd)
port=${ADUNIT_PORT:-/dev/ttyUSB9}
vin=${ADUNIT_VIN:-/tmp/adunit_vin}
dotnet build "$here/ADunit" -nologo -v q
[ -f "$vin" ] || echo 0 > "$vin"
echo "ADunit stand-in on $port: choose it with Set > Port, or type it into the Port box."
echo "Input voltage now $(cat "$vin") V; to set it: echo 1.85 > $vin"
echo "Ctrl-C stops the stand-in."
exec socat PTY,link="$port",raw,echo=0 EXEC:"mono $here/ADunit/bin/Debug/net48/ADunit.exe $vin"
