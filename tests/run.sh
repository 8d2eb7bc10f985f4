#!/usr/bin/env bash
# Runs every test project of the solution under Mono, with the SQL Server stand-in (and db/) started first,
# and closes with the totals as one line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all MONO_GAC_PREFIX="$PWD/.run/efgac"
mkdir -p .run
if [ -f stubs/SqlServer/start.sh ]; then
  bash stubs/SqlServer/start.sh || { echo "SQL Server stand-in did not start"; exit 1; }
fi
# The test projects share the stand-in's TCM database: one test project at a time.
dotnet build QuantitySuite.sln >/dev/null || dotnet build QuantitySuite.sln
dotnet test QuantitySuite.sln --no-build -m:1 2>&1 | tee .run/test.log
rc=${PIPESTATUS[0]}
awk '/Passed:|Failed:/ && /Total:/ {
       for (i = 1; i <= NF; i++) { g = $(i+1); gsub(",", "", g)
         if ($i == "Passed:") p += g; if ($i == "Failed:") f += g } }
     END { printf "%d passed, %d failed\n", p, f; if (p == 0) exit 1 }' .run/test.log || rc=1
exit $rc
