#!/usr/bin/env bash
# Stand-in for the serial line to the UM400 logger: builds the logger stand-in (Um400Logger.vb)
# and the control-line shim (ptyshim.c), joins the stand-in to the pseudo-terminal /tmp/um400
# with socat, runs the given command with the shim preloaded and MONO_IOMAP=all, then stops the
# line. Usage: bash stubs/line.sh COMMAND [ARGS...]
set -eu
here=$(cd "$(dirname "$0")" && pwd)
mkdir -p "$here/bin"
gcc -shared -fPIC -o "$here/bin/ptyshim.so" "$here/ptyshim.c" -ldl
dotnet build "$here/Um400Logger.vbproj" -nologo -v q -o "$here/bin"
socat PTY,link=/tmp/um400,raw,echo=0 EXEC:"mono $here/bin/Um400Logger.exe" &
line=$!
trap 'kill $line 2>/dev/null || true' EXIT
while [ ! -e /tmp/um400 ]; do kill -0 $line; sleep 0.1; done
LD_PRELOAD="$here/bin/ptyshim.so" MONO_IOMAP=all "$@"
