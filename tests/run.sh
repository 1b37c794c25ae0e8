#!/bin/bash
# Builds the program and the tests, then runs the tests under Mono and Xvfb.
set -eo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build tests/Skyeye.Tests.vbproj -nologo -v q
RUNNER=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
cd tests/bin/Debug/net48
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" Skyeye.Tests.dll -parallel none -noshadow -noappdomain "$@" | tee test-run.log || true
# The result is the runner's summary (after it, Mono may still report the finalizers of forms left
# to the garbage collector at exit); none means the run broke off. As one plain line: N passed, N failed.
summary=$(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' test-run.log | tail -1)
[ -n "$summary" ] || { echo "0 passed, 1 failed (the test run broke off)"; exit 1; }
echo "$summary" | awk '{ printf "%d passed, %d failed, %d skipped\n", $1 - $3 - $4, $3 + $2, $4; exit ($3 + $2 > 0) }'
