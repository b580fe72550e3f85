#!/usr/bin/env bash
# Builds the solution and runs the xunit tests under mono; the last line is "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build Series2000.sln -nologo -v q || exit 1
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
console="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
xvfb-run -a mono "$console" tests/bin/Tests.dll -noappdomain -parallel none | tee /tmp/xunit-$$.log
summary=$(grep -E 'Total: [0-9]+' /tmp/xunit-$$.log | tail -1)
total=$(echo "$summary" | sed -E 's/.*Total: ([0-9]+).*/\1/')
errors=$(echo "$summary" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
failed=$(echo "$summary" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
skipped=$(echo "$summary" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
rm -f /tmp/xunit-$$.log
[ -n "$total" ] || { echo "0 passed, 1 failed"; exit 1; }
bad=$((failed + errors))
echo "$((total - bad - skipped)) passed, $bad failed"
[ "$bad" -eq 0 ]
