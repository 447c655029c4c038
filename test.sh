#!/usr/bin/env bash
# Builds the whole solution and runs every test under Mono inside a virtual display.
# The last line it prints is "N passed, N failed"; it exits non-zero on any failure.
set -uo pipefail
cd "$(dirname "$0")"
dotnet build Proveedores.sln -nologo -v q -clp:ErrorsOnly || exit 1
dotnet build stubs/SqlServer -c Release -nologo -v q -clp:ErrorsOnly || exit 1
runner="$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all LANG=es_PY.UTF-8
log=$(mktemp)
xvfb-run -a mono "$runner" tests/*/bin/Debug/net48/*.Tests.dll -noshadow -parallel none 2>&1 | tee "$log"
status=${PIPESTATUS[0]}
read -r passed failed < <(grep -E "^ +[^ ]+ +Total: " "$log" | grep -v "GRAND TOTAL" | \
  sed -E 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/' | \
  awk '{t+=$1; e+=$2; f+=$3; s+=$4} END {print t-f-s, f+e}')
rm -f "$log"
echo "${passed:-0} passed, ${failed:-1} failed"
[ "$status" -eq 0 ] && [ "${failed:-1}" -eq 0 ]
