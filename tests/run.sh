#!/usr/bin/env bash
# Builds the solution, then runs every test assembly (tests/*/bin/**/*Tests.dll) under Mono with the
# xunit console runner, and prints "N passed, N failed" from its totals.
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build calravia.sln -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
mapfile -t dlls < <(find tests -path '*/bin/*' -name '*Tests.dll' ! -path '*/obj/*' | sort)
[ ${#dlls[@]} -gt 0 ] || { echo "no test assemblies"; exit 1; }
out=$(mktemp)
export MONO_IOMAP=all
xvfb-run -a mono "$runner" "${dlls[@]}" -noshadow -parallel none 2>&1 | tee "$out"
rc=${PIPESTATUS[0]}
total=0; failed=0; errors=0; skipped=0
while read -r t e f s; do
  total=$((total + t)); errors=$((errors + e)); failed=$((failed + f)); skipped=$((skipped + s))
done < <(grep -oE 'Total: +[0-9]+, Errors: +[0-9]+, Failed: +[0-9]+, Skipped: +[0-9]+' "$out" | tr -dc '0-9,\n' | tr ',' ' ')
rm -f "$out"
[ "$total" -gt 0 ] || { echo "0 passed, 1 failed"; exit 1; }
passed=$((total - failed - errors - skipped))
echo "$passed passed, $((failed + errors)) failed"
[ "$rc" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$errors" -eq 0 ]
