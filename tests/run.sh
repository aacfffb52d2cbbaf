#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono on a virtual display.
set -eo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/EndUserDesigner.Tests.vbproj -nologo -v q
runner=$(ls -d "$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"/xunit.runner.console/2.9.3/tools/net48)
out=$(mktemp)
export MONO_IOMAP=all COMPUTERNAME="${COMPUTERNAME:-$(hostname)}" LANG=de_DE.UTF-8
xvfb-run -a mono "$runner/xunit.console.exe" tests/bin/Debug/net48/EndUserDesigner.Tests.dll -noshadow -parallel none "$@" | tee "$out"
grep -E "^=== TEST EXECUTION SUMMARY" -A3 "$out" | sed -nE 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/p' | \
  while read t e f s; do echo "$((t-f-s)) passed, $((f+e)) failed, $s skipped"; done
