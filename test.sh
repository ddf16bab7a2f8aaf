#!/bin/bash
# Builds everything and runs every test assembly under Mono (X server from xvfb-run when none is set).
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Solution.sln -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
tests=$(ls bin/*.Tests.dll)
run() { if [ -n "$DISPLAY" ]; then "$@"; else xvfb-run -a "$@"; fi; }
status=0
run mono "$runner" $tests -noshadow -xml bin/TestResults.xml || status=$?
python3 - <<'PY'
import xml.etree.ElementTree as ET
r = ET.parse("bin/TestResults.xml").getroot().findall("assembly")
print("%d passed, %d failed" % (sum(int(a.get("passed")) for a in r), sum(int(a.get("failed")) + int(a.get("errors", 0)) for a in r)))
PY
exit $status
