#!/usr/bin/env bash
# Starts the setup under Mono and Xvfb, with the stand-ins it needs started first (see README).
# GBSETUP_TRY (default /tmp/gbsetup) holds the served folder and the GB folder of the try.
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
try=${GBSETUP_TRY:-/tmp/gbsetup}
bin() { echo "$top/$1/bin/Debug/net48/$2"; }
export MONO_IOMAP=all

dotnet build "$top/GBsetup.slnx" -nologo -v q
bash "$top/stubs/lay-out-served-folder.sh" "$try/served"
mkdir -p "$try/GB"
# The registry state of a Windows machine, and the GB folder of the try.
mono "$(bin stubs/WindowsState WindowsState.exe)" "$try/GB"
# Licence and download server stand-in: the URL setting and http_proxy point at its port.
mono "$(bin stubs/Server GBStubServer.exe)" 18080 "$try/served" &
server=$!
trap 'kill $server' EXIT
sleep 1
cd "$try"
http_proxy=http://127.0.0.1:18080 xvfb-run -a mono "$(bin src GalmeTor.GBsetup2.0.exe)"
