#!/bin/bash
# Starts the update server stand-in (stubs/updateserver) on 127.0.0.1:8765, then builds and starts the update checker
# against it (under xvfb-run where there is no desktop). Arguments go to CalreRo.exe
# (<url> <architecture> <key> <installedVersion> <manual>); without any it checks x64, no key, installed 4.0.0.0,
# manual, as the add-in's CheckForUpdates(True) would.
cd "$(dirname "$0")/.."
dotnet build 001_CalreRo/src/CalreRo.vbproj -nologo -clp:ErrorsOnly || exit 1
python3 -m http.server --bind 127.0.0.1 8765 --directory stubs/updateserver > /dev/null 2>&1 &
server=$!
trap 'kill $server' EXIT
sleep 1
[ $# -gt 0 ] || set -- "http://127.0.0.1:8765/[architecture]/currentversion.xml" x64 "" 4.0.0.0 True
command -v xdg-open > /dev/null || export PATH="$PWD/stubs/opener:$PATH"
export MONO_IOMAP=all
exe=001_CalreRo/src/bin/Debug/net48/CalreRo.exe
if [ -n "$DISPLAY" ]; then mono $exe "$@"; else xvfb-run -a mono $exe "$@"; fi
