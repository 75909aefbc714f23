#!/bin/bash
# Starts the update server stand-in (stubs/updateserver) on 127.0.0.1:8765, then the update checker against it.
# Arguments go to CalreRo.exe (<url> <architecture> <key> <installedVersion> <manual>); without any it checks
# x64, no key, installed 4.0.0.0, manual, as the add-in's CheckForUpdates(True) would.
cd "$(dirname "$0")/.."
python3 -m http.server --bind 127.0.0.1 8765 --directory stubs/updateserver > /dev/null 2>&1 &
server=$!
trap 'kill $server' EXIT
sleep 1
[ $# -gt 0 ] || set -- "http://127.0.0.1:8765/[architecture]/currentversion.xml" x64 "" 4.0.0.0 True
MONO_IOMAP=all mono 001_CalreRo/src/bin/Debug/net48/CalreRo.exe "$@"
