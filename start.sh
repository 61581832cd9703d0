#!/usr/bin/env bash
# Builds BC-Sync and starts it under Mono (see README.md). Arguments are not used.
set -u
cd "$(dirname "$0")"
dotnet build BCSYNCF735.sln -nologo -v q >/dev/null || exit 1
export MONO_IOMAP=all
exec mono 002_BCSYNCF735/src/bin/Debug/net48/BCSYNCF735.exe
