#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono. They open windows, so give
# them a display: xvfb-run -a bash tests/run.sh
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/PacerPerformanceSystem.Tests -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
out=tests/PacerPerformanceSystem.Tests/bin/Debug
export MONO_IOMAP=all PATH="$PWD/stubs/desktop:$PATH"
status=0
mono "$runner" "$out/PacerPerformanceSystem.Tests.dll" -parallel none -noshadow -xml "$out/results.xml" || status=$?
passed=$(grep -o 'passed="[0-9]*"' "$out/results.xml" | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' "$out/results.xml" | head -1 | tr -dc 0-9)
echo "tests: ${passed:-0} passed, ${failed:-0} failed"
exit $status
