#!/usr/bin/env bash
# Starts EVNETIX (built by test.sh or `dotnet build EVNETIX.sln -c Release`) under Mono,
# inside xvfb-run when no DISPLAY is set. Arguments go to the program (a file to open).
cd "$(dirname "$0")"
here=$(pwd)
export MONO_IOMAP=all PATH="$here/stubs/cmd:$PATH"
exe="$here/EVNETIX/src/bin/Release/net48/EVNETIX.exe"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$exe" "$@"
fi
exec mono "$exe" "$@"
