#!/usr/bin/env bash
# Builds all three parts and runs all tests under Mono (the window's under Xvfb); prints "N passed, N failed" at the end.
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH"
dotnet build TLSync.sln -nologo -v:q || exit 1
# The web-service stand-in, for the tests that call the web service.
port=${TLSYNC_PORT:-18080}
export TLSYNC_URL="http://127.0.0.1:$port/tlsync/"
bash start.sh stub "$port" > /tmp/wsTLSyncStub.log 2>&1 &
stub=$!
trap 'kill $stub 2>/dev/null' EXIT
for i in $(seq 50); do curl -sf "${TLSYNC_URL}xml/syncTL.xsd" >/dev/null && break; sleep 0.2; done
passed=0; failed=0; rc=0
# Each test project gets its own empty service registry of the sc stand-in.
for p in 002_TLSyncClient/Tests 001_TLSync/Tests 003_TLSyncService/Tests; do
  out=$(SC_STATE_DIR=$(mktemp -d) xvfb-run -a dotnet test "$p" --no-build -nologo 2>&1); r=$?; echo "$out"
  [ $r -eq 0 ] || rc=1
  line=$(echo "$out" | grep -E "Failed: +[0-9]+, Passed: +[0-9]+" | tail -1)
  [ -n "$line" ] || rc=1
  passed=$((passed + $(echo "$line" | sed -E 's/.*Passed: +([0-9]+).*/\1/')))
  failed=$((failed + $(echo "$line" | sed -E 's/.*Failed: +([0-9]+).*/\1/')))
done
echo "$passed passed, $failed failed"
exit $rc
