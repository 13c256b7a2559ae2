#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Xvfb; ends with "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
need=""
command -v mono >/dev/null || need="mono-complete"
command -v xvfb-run >/dev/null || need="$need xvfb"
if [ -n "$need" ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null || exit 1
fi
dotnet build tests/Tormeno.Tests.vbproj -nologo -v q || exit 1
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
out=$(mktemp)
MONO_IOMAP=all xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tormeno.Tests.dll -noshadow 2>&1 | tee "$out"
total=$(grep -oE 'Total: [0-9]+' "$out" | tail -1 | grep -oE '[0-9]+')
failed=$(grep -oE 'Failed: [0-9]+' "$out" | tail -1 | grep -oE '[0-9]+')
errors=$(grep -oE 'Errors: [0-9]+' "$out" | tail -1 | grep -oE '[0-9]+')
total=${total:-0}; failed=$(( ${failed:-0} + ${errors:-0} ))
echo "$(( total - ${failed} )) passed, ${failed} failed"
[ "$total" -gt 0 ] && [ "$failed" -eq 0 ]
