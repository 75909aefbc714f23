#!/bin/bash
# Builds everything and starts the host example with the add-in on a drawing (default: the sample master drawing),
# under xvfb-run where there is no desktop. The host's machine-wide registry (HKCR, where the example creates the
# Office keys) is kept in ~/.mono/machine-registry.
cd "$(dirname "$0")/../.."
./build.sh || exit 1
drawing=$(realpath "${1:-examples/VisioHost/Sample/Project.vsdx}")
export MONO_IOMAP=all MONO_REGISTRY_PATH="$HOME/.mono/machine-registry"
command -v xdg-open > /dev/null || export PATH="$PWD/stubs/opener:$PATH"
cd examples/VisioHost/bin/Debug/net48
if [ -n "$DISPLAY" ]; then mono VisioHost.exe "$drawing"; else xvfb-run -a mono VisioHost.exe "$drawing"; fi
