#!/usr/bin/env bash
# Installs what the build, the tests and the stand-ins need, brings up the stand-ins and a
# display, builds DWDmarine and runs its tests.
set -e
cd "$(dirname "$0")"
root=$(pwd)
bash scripts/install.sh
source scripts/stand-ins.sh
LD_PRELOAD="$root/stubs/build/libkernel32.so" MONO_IOMAP=all dotnet test tests/DWDmarine.Tests
