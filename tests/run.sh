#!/usr/bin/env bash
# Builds the solution, then runs every test assembly (tests/*/bin/**/*Tests.dll) under Mono with the
# xunit console runner, each in its own process and in its default domain (Windows Forms on Mono
# keeps one UI thread per process, and an unloaded domain can hang in its finalizers), and prints
# "N passed, N failed" from the runners' totals.
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build calravia.sln -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
mapfile -t dlls < <(find tests -path '*/bin/*' -name '*Tests.dll' ! -path '*/obj/*' | sort)
[ ${#dlls[@]} -gt 0 ] || { echo "no test assemblies"; exit 1; }
export MONO_IOMAP=all
total=0; failed=0; errors=0; skipped=0; rc=0
for dll in "${dlls[@]}"; do
  out=$(mktemp)
  timeout 900 xvfb-run -a mono "$runner" "$dll" -noshadow -noappdomain -parallel none 2>&1 | tee "$out"
  [ "${PIPESTATUS[0]}" -eq 0 ] || rc=1
  line=$(grep -oE 'Total: +[0-9]+, Errors: +[0-9]+, Failed: +[0-9]+, Skipped: +[0-9]+' "$out" | tail -1 | tr -dc '0-9,' | tr ',' ' ')
  rm -f "$out"
  if [ -z "$line" ]; then errors=$((errors + 1)); rc=1; continue; fi
  read -r t e f s <<< "$line"
  total=$((total + t)); errors=$((errors + e)); failed=$((failed + f)); skipped=$((skipped + s))
done
[ "$total" -gt 0 ] || { echo "0 passed, 1 failed"; exit 1; }
passed=$((total - failed - errors - skipped))
echo "$passed passed, $((failed + errors)) failed"
[ "$rc" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$errors" -eq 0 ]
