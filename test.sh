#!/usr/bin/env bash
# Builds the library, the program and the tests, then runs every test under Mono
# (inside xvfb-run when no DISPLAY is set) and prints "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
dotnet build EVNETIX.slnx -c Release -nologo -v q -clp:ErrorsOnly || exit 1
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
dlls=$(ls tests/*/bin/Release/net48/*.Tests.dll)
export MONO_IOMAP=all PATH="$(pwd)/stubs/cmd:$PATH"
xml=$(mktemp --suffix .xml)
run=(mono "$runner" $dlls -parallel none -noshadow -noappdomain -xml "$xml")
if [ -z "${DISPLAY:-}" ]; then
  xvfb-run -a -s "-screen 0 1280x1024x24" "${run[@]}"
else
  "${run[@]}"
fi
# The verdict comes from the results file: Mono's WinForms finalizers can fault at process exit,
# after every result has been written.
python3 - "$xml" <<'PY'
import sys, xml.etree.ElementTree as ET
r = ET.parse(sys.argv[1]).getroot()
p = sum(int(a.get("passed")) for a in r.iter("assembly"))
f = sum(int(a.get("failed")) + int(a.get("errors", 0)) for a in r.iter("assembly"))
print(f"{p} passed, {f} failed")
sys.exit(1 if f or not p else 0)
PY
