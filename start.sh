#!/usr/bin/env bash
# Builds BC-Sync and starts it under Mono with the licence manager stand-in on 127.0.0.1
# (port LICENSE_PORT, default 8735), which points the program's licence settings at itself.
set -u
cd "$(dirname "$0")"
dotnet build BCSYNCF735.sln -nologo -v q >/dev/null || exit 1
export MONO_IOMAP=all
port=${LICENSE_PORT:-8735}
mono stubs/LicenseServer/bin/Debug/net48/LicenseServer.exe "$port" &
server=$!
trap 'kill $server' EXIT
until (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; do sleep 0.2; done
mono BCSYNCF735/src/bin/Debug/net48/BCSYNCF735.exe
