#!/usr/bin/env bash
# Starts a TLSync program under Mono (build first: dotnet build TLSync.sln):
#   bash start.sh window [-autorun]   the window
#   bash start.sh service             the service in Mono's service host (in the background)
#   bash start.sh stub [PORT]         the web-service stand-in (default port 18080)
# It sets up what Windows has and Mono lacks: the folder of config.xml, the Run key of the
# autostart entry, backslash paths (MONO_IOMAP) and stubs/ on the PATH.
set -u
cd "$(dirname "$0")"
mkdir -p /usr/share/Lorbevik/TLSync ~/.mono/registry/CurrentUser/software/microsoft/windows/currentversion/run
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH" MONO_HELP_VIEWER=${MONO_HELP_VIEWER:-xdg-open}
what=${1:-window}; shift
case "$what" in
  window) exec mono 001_TLSync/src/bin/Debug/net48/TLSync.exe "$@" ;;
  service) export MONO_EVENTLOG_TYPE=${MONO_EVENTLOG_TYPE:-local:/tmp/tlsync-eventlog}
    exec mono-service -l:/tmp/TLSyncService.lock 003_TLSyncService/src/bin/Debug/net48/TLSyncService.exe ;;
  stub) exec mono stubs/wsTLSync/bin/Debug/net48/wsTLSyncStub.exe "${1:-18080}" stubs/wsTLSync/data.xml 002_TLSyncClient/src/xml/syncTL.xsd ;;
  *) echo "usage: bash start.sh window [-autorun] | service | stub [PORT]"; exit 2 ;;
esac
