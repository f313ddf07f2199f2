#!/usr/bin/env bash
# Builds the solution, then runs every test assembly (tests/NNN_Name.Tests) with xunit.console
# under Mono, and ends with one line "N passed, N failed".
set -u
cd "$(dirname "$0")"
# one X server (Xvfb) for every test run, where no display is set
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -n $((200 + RANDOM % 500)) -s "-screen 0 1280x1024x24" bash "$0" "$@"; fi
export MONO_IOMAP=all
dotnet build PeldeNor.sln -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe 2>/dev/null | head -1)
# the tests get a HOME and TMPDIR of their own: what earlier runs left in the user's Mono registry
# (~/.mono, a trial marker tied to an older build folder, say) would end the trial under them
export HOME=$(mktemp -d) TMPDIR=$(mktemp -d)
mkdir -p "$HOME/Desktop" && chmod 755 "$HOME" && chmod 1777 "$TMPDIR"
passed=0; failed=0; skipped=0
for proj in $(grep -o '"tests\\[^"]*\.vbproj"' PeldeNor.sln | tr -d '"' | tr '\\' /); do
  name=$(basename "$proj" .vbproj)
  dll=$(dirname "$proj")/bin/Debug/$name.dll
  # the runner's output goes to a file: a program a test starts may keep running until the X server ends
  log=$(mktemp)
  (cd "$(dirname "$dll")" && timeout 600 mono "$runner" "$name.dll" -noappdomain -parallel none > "$log" 2>&1)
  out=$(cat "$log"); rm -f "$log"
  echo "$out" | grep -E '\[FAIL\]|^\s+(Assert|Expected|Actual|at )|Total:' | head -60
  line=$(echo "$out" | grep -E '=== TEST EXECUTION SUMMARY ===' -A 5 | grep -E 'Total: ' | tail -1)
  [ -n "$line" ] || line=$(echo "$out" | grep -E 'Total: [0-9]+' | tail -1)
  t=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/'); f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/'); k=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  if [ -z "$line" ]; then echo "$out" | tail -20; failed=$((failed + 1)); continue; fi
  failed=$((failed + f)); skipped=$((skipped + k)); passed=$((passed + t - f - k))
done
echo "$passed passed, $failed failed, $skipped skipped"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
