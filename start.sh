#!/usr/bin/env bash
# Starts the program from the build output (run build.sh first) with what it needs from stubs/:
# the unlock service stand-in on 127.0.0.1, reached through http_proxy; the help viewer stand-in
# named in MONO_HELP_VIEWER; MONO_IOMAP=all for the program's backslash paths; Xvfb when there is
# no display. Optional: the port of the unlock service stand-in (default 8431).
set -eu
top=$(cd "$(dirname "$0")" && pwd)
program=$top/GalleDor/src/bin/Debug/net48
port=${1:-8431}
mono "$top/stubs/UnlockService/bin/Debug/net48/UnlockService.exe" "$port" > /dev/null &
trap "kill $! 2> /dev/null" EXIT
# The program runs under a copy of the Mono runtime named after it, so that its check for a
# second instance, by process name, sees the first one.
cp -u "$(command -v mono-sgen)" "$program/GalleDor"
cd "$program"
export MONO_IOMAP=all http_proxy=http://127.0.0.1:$port/ MONO_HELP_VIEWER=$program/HelpViewer
if [ -n "${DISPLAY:-}" ]; then
  ./GalleDor GalleDor.exe
else
  xvfb-run -a -s "-screen 0 1280x1024x24" ./GalleDor GalleDor.exe
fi
