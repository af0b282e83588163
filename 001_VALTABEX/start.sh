#!/usr/bin/env bash
# Starts the desktop program as the README says: the licence server stand-in first (it refuses every user
# code; without it the program's own check answers True), the calc.exe stand-in on the PATH, then VALTABEX
# under Xvfb with the settings it needs on Mono.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build -v q VALTABEX.sln >/dev/null
dotnet stubs/LicenceServer/bin/Debug/net10.0/LicenceServer.dll 8765 3600 >/dev/null &
server=$!
trap 'kill $server 2>/dev/null' EXIT
until (echo >/dev/tcp/127.0.0.1/8765) 2>/dev/null; do sleep 0.2; done
export PATH="$PWD/stubs/calc:$PATH" http_proxy=http://127.0.0.1:8765 MONO_IOMAP=all LANG=en_GB.UTF-8
# On a display of its own where one is set, else on a new Xvfb one.
if [ -n "${DISPLAY:-}" ]; then
    mono 001_VALTABEX/src/bin/Debug/net48/VALTABEX.exe
else
    xvfb-run -a mono 001_VALTABEX/src/bin/Debug/net48/VALTABEX.exe
fi
