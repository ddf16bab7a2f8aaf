#!/bin/bash
# Builds everything and runs every test assembly under Mono (X server from xvfb-run when none is set).
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
# vbnc, the Visual Basic compiler VBCodeProvider runs: stubs/vbnc.
export PATH="$PWD/stubs/vbnc:$PATH"
dotnet build Solution.sln -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
# The tests keep their registry (settings, dialog places) apart from the user's.
export NUGET_PACKAGES=${NUGET_PACKAGES:-$HOME/.nuget/packages} HOME=$(mktemp -d)
002_IxnoVio/data/setup-registry.sh
tests=$(ls bin/*.Tests.dll)
run() { if [ -n "$DISPLAY" ]; then "$@"; else xvfb-run -a "$@"; fi; }
status=0
# One process per test assembly: Mono's WinForms does not survive a second one in the same process.
for t in $tests; do
    run mono "$runner" $t -noshadow -xml $t.xml || status=$?
done
python3 - $tests <<'PY'
import sys, xml.etree.ElementTree as ET
r = [a for t in sys.argv[1:] for a in ET.parse(t + ".xml").getroot().findall("assembly")]
print("%d passed, %d failed" % (sum(int(a.get("passed")) for a in r), sum(int(a.get("failed")) + int(a.get("errors", 0)) for a in r)))
PY
exit $status
