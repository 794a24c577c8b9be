#!/usr/bin/env bash
# Builds the add-in and its tests and runs the tests under Mono and Xvfb (../shared/NOTES.md).
# Prints "N passed, N failed" and fails when a test fails or none ran.
set -uo pipefail
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/tests/WelsaLio.Tests.vbproj" -nologo -v q || exit 1
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
log=$(mktemp)
# Mono's libgdiplus now and then aborts the runtime on a double free of a font; a run that ends
# without the runner's summary (no results at all) is run once more. Each run is bounded in time.
for attempt in 1 2; do
  MONO_IOMAP=all xvfb-run -a timeout -k 10 600 mono "$runner" "$here/tests/bin/Debug/net48/WelsaLio.Tests.dll" -parallel none -noshadow "$@" 2>&1 | tee "$log"
  summary=$(grep -Eo 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$log" | tail -n 1)
  [ -n "$summary" ] && break
done
total=$(echo "$summary" | sed -E 's/Total: ([0-9]+).*/\1/')
errors=$(echo "$summary" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
failed=$(echo "$summary" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
skipped=$(echo "$summary" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
rm -f "$log"
[ -n "$summary" ] || { echo "0 passed, 0 failed"; echo "no test ran"; exit 1; }
failed=$((failed + errors))
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$((total - skipped))" -gt 0 ]
