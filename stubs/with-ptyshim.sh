#!/usr/bin/env bash
# Runs a command with stubs/ptyshim.c preloaded (built here with gcc), so that Mono's SerialPort
# can open the pty that stands in for the ADunit's serial port: see ptyshim.c.
set -e
here=$(cd "$(dirname "$0")" && pwd)
mkdir -p "$here/bin"
gcc -shared -fPIC -O2 -o "$here/bin/ptyshim.so" "$here/ptyshim.c" -ldl
LD_PRELOAD="$here/bin/ptyshim.so" exec "$@"
