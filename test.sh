#!/bin/bash
# Builds the solution and runs every test project under Mono, with its own Xvfb display.
# Ends with one plain line "N passed, N failed"; the exit code is dotnet test's.
cd "$(dirname "$0")"
. ./env.sh
log=$(mktemp)
# -m:1 runs the test projects one after the other: the print tests of both read back the PDFs
# the one printer queue writes since they began, and would take each other's.
dotnet test BRITETIX.sln -m:1 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
passed=$(grep -oE 'Passed: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
failed=$(grep -oE 'Failed: +[0-9]+' "$log" | awk '{s+=$2} END {print s+0}')
rm -f "$log"
echo "$passed passed, $failed failed"
exit $rc
