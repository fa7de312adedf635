#!/usr/bin/env bash
# Starts DWDmarine: builds it if needed, brings up the stand-ins, then runs it with Mono.
set -e
cd "$(dirname "$0")"
root=$(pwd)
dotnet build src -v q --nologo -clp:NoSummary
source scripts/stand-ins.sh
cd src/bin/Debug/net48
LD_PRELOAD="$root/stubs/build/libkernel32.so" MONO_IOMAP=all exec mono DWDmarine.exe
