#!/bin/bash
# Starts the setup launcher (003) under Mono: builds it, lays the setup stand-in beside it as 32-Bit/setup.exe and
# 64-Bit/setup.exe, puts the xdg-open stand-in on PATH where the machine has no desktop opener, and runs it
# (under xvfb-run where there is no desktop).
set -e
cd "$(dirname "$0")/.."
dotnet build 003_LORMEFENSetup/src/LORMEFENSetup.vbproj -nologo -clp:ErrorsOnly
out=003_LORMEFENSetup/src/bin/Debug/net48
for bits in 32 64; do mkdir -p $out/$bits-Bit; cp stubs/setup/setup.sh $out/$bits-Bit/setup.exe; done
command -v xdg-open > /dev/null || export PATH="$PWD/stubs/opener:$PATH"
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then exec mono $out/LORMEFENSetup.exe; fi
exec xvfb-run -a mono $out/LORMEFENSetup.exe
