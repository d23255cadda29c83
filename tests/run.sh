#!/bin/bash
# Builds the program and its tests, then runs the tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/ZalraRo.Tests/ZalraRo.Tests.vbproj -v q -nologo
cd tests/ZalraRo.Tests/bin/Debug/net48
xvfb-run -a -s "-screen 0 1600x1200x24" mono ZalraRo.Tests.exe
