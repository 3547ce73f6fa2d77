#!/usr/bin/env bash
# Builds the solution, starts the SQL Server stand-in (stubs/SqlServer/start.sh) and runs every test (under Xvfb when there is no display),
# then prints the runner's totals as one closing line. The test projects share the database, so they
# run one after another (-m:1).
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Contabilidad.sln -nologo -v q || exit 1
bash stubs/SqlServer/start.sh || exit 1
run=(dotnet test Contabilidad.sln --no-build -nologo -m:1)
if [ -z "${DISPLAY:-}" ] && command -v xvfb-run >/dev/null; then run=(xvfb-run -a "${run[@]}"); fi
log=$(mktemp)
for attempt in 1 2; do
  "${run[@]}" 2>&1 | tee "$log"
  rc=${PIPESTATUS[0]}
  # Now and then Mono's test host crashes or does not reach the display, with no test at fault
  # (seen in about one run in seven): then the whole run is made once more.
  [ "$rc" -ne 0 ] && [ "$attempt" -eq 1 ] && grep -qE 'Test host process crashed|Could not open display' "$log" || break
done
passed=$(grep -oE 'Passed: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE 'Failed: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
rm -f "$log"
echo "tests: ${passed:-0} passed, ${failed:-0} failed"
exit $rc
