#!/bin/bash
# Starts the host stand-in with a scene file (default: the sample scene) and the add-ins loaded;
# under xvfb-run when there is no display.
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
# vbnc, the Visual Basic compiler VBCodeProvider runs: stubs/vbnc.
export PATH="$PWD/stubs/vbnc:$PATH"
dotnet build Solution.sln -nologo -v q
002_IxnoVio/data/setup-registry.sh
mkdir -p /usr/share/CalroniaAddIn/IcSolvatia /tmp/SolvaTiaExport
cp -n 001_IcSolvatia/config/{ConfigurationLocation,IcSolvatiaConfiguration,CadToolConfiguration}.xml /usr/share/CalroniaAddIn/IcSolvatia/
scene=$(realpath "${1:-001_IcSolvatia/config/Scene.xml}")
if [ -n "$DISPLAY" ]; then exec mono bin/IronCAD.exe "$scene"; else exec xvfb-run -a mono bin/IronCAD.exe "$scene"; fi
