#!/bin/bash
# Builds the program and the tests, then runs the tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build tests/Skyeye.Tests.vbproj -nologo -v q
RUNNER=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
cd tests/bin/Debug/net48
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" Skyeye.Tests.dll -parallel none -noshadow "$@"
