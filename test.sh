#!/usr/bin/env bash
# Builds the whole solution and runs every test under Mono inside a virtual display.
# The last line it prints is "N passed, N failed"; it exits non-zero on any failure.
set -uo pipefail
cd "$(dirname "$0")"
dotnet build Proveedores.sln -nologo -v q -clp:ErrorsOnly || exit 1
dotnet build stubs/SqlServer -c Release -nologo -v q -clp:ErrorsOnly || exit 1
runner="$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48"
export MONO_IOMAP=all LANG=es_PY.UTF-8
log=$(mktemp)
status=0
# The runner goes beside each test assembly and runs it in its own process (-noappdomain), so the program's files
# (Impresora.txt, ...) land beside the tests. Mono can stumble once the tests are done (unloading a tests' domain,
# or aborting its timer thread at exit), so what counts is the summary each run prints, not the exit code.
for tests in tests/*/bin/Debug/net48/*.Tests.dll; do
  cp "$runner"/xunit.console.exe "$runner"/xunit.console.exe.config "$runner"/xunit.runner.*.dll "$(dirname "$tests")"
  timeout -k 10 1800 xvfb-run -a mono "$(dirname "$tests")/xunit.console.exe" "$tests" -noshadow -noappdomain -parallel none 2>&1 | tee -a "$log"
  grep -qE "^ +$(basename "$tests" .dll) +Total: " "$log" || status=1
done
read -r passed failed < <(grep -E "^ +[^ ]+ +Total: " "$log" | grep -v "GRAND TOTAL" | \
  sed -E 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/' | \
  awk '{t+=$1; e+=$2; f+=$3; s+=$4} END {print t-f-s, f+e}')
rm -f "$log"
echo "${passed:-0} passed, ${failed:-1} failed"
[ "$status" -eq 0 ] && [ "${failed:-1}" -eq 0 ]
