#!/usr/bin/env bash
# Builds the library, the program and the tests, then runs every test under Mono
# (inside xvfb-run when no DISPLAY is set) and prints "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
dotnet build EVNETIX.slnx -c Release -nologo -v q -clp:ErrorsOnly || exit 1
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
dlls=$(ls tests/*/bin/Release/net48/*.Tests.dll)
export MONO_IOMAP=all
rm -f /tmp/evnetix-tests.xml
if [ -z "${DISPLAY:-}" ]; then
  xvfb-run -a -s "-screen 0 1024x768x24" mono "$runner" $dlls -parallel none -noshadow -xml /tmp/evnetix-tests.xml
else
  mono "$runner" $dlls -parallel none -noshadow -xml /tmp/evnetix-tests.xml
fi
rc=$?
python3 - <<'PY' || exit 1
import xml.etree.ElementTree as ET
r = ET.parse("/tmp/evnetix-tests.xml").getroot()
p = sum(int(a.get("passed")) for a in r.iter("assembly"))
f = sum(int(a.get("failed")) + int(a.get("errors", 0)) for a in r.iter("assembly"))
print(f"{p} passed, {f} failed")
PY
exit $rc
