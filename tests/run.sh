#!/usr/bin/env bash
# Builds the solution, then runs every test assembly with xunit's console runner under Mono
# (under Xvfb when there is no display). Ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
if [ -z "${DISPLAY:-}" ] && command -v xvfb-run >/dev/null; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" bash "$0" "$@"
fi
export MONO_IOMAP=all
dotnet build TimeSeries.sln -c Release -nologo -v q || { echo "0 passed, 1 failed"; exit 1; }
runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
passed=0; failed=0
for dll in tests/*/bin/Release/net48/*.Tests.dll; do
  out=$(mono "$runner" "$dll" -noshadow -parallel none 2>&1); echo "$out"
  line=$(echo "$out" | grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" | tail -1)
  [ -n "$line" ] || { failed=$((failed + 1)); continue; }
  read -r t e f s <<<"$(echo "$line" | sed -E 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/')"
  passed=$((passed + t - f - s)); failed=$((failed + e + f))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
