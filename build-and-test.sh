#!/usr/bin/env bash
# Builds all three parts and runs all tests under Mono; prints "N passed, N failed" at the end.
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
mkdir -p /usr/share/Lorbevik/TLSync
dotnet build TLSync.sln -nologo -v:q || exit 1
passed=0; failed=0; rc=0
for p in 002_TLSyncClient/Tests; do
  out=$(dotnet test "$p" --no-build -nologo 2>&1); r=$?; echo "$out"
  [ $r -eq 0 ] || rc=1
  line=$(echo "$out" | grep -E "Failed: +[0-9]+, Passed: +[0-9]+" | tail -1)
  [ -n "$line" ] || rc=1
  passed=$((passed + $(echo "$line" | sed -E 's/.*Passed: +([0-9]+).*/\1/')))
  failed=$((failed + $(echo "$line" | sed -E 's/.*Failed: +([0-9]+).*/\1/')))
done
echo "$passed passed, $failed failed"
exit $rc
