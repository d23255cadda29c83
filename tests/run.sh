#!/bin/bash
# Builds the program and its tests, then runs the tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/ZalraRo.Tests/ZalraRo.Tests.vbproj -v q -nologo
runner=$(find "$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3" -name xunit.console.exe -path '*net452*' | head -1)
cd tests/ZalraRo.Tests/bin/Debug/net48
xvfb-run -a -s "-screen 0 1600x1200x24" mono "$runner" ZalraRo.Tests.dll -parallel none -noshadow "$@"
