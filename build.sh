#!/bin/bash
# Builds every part (the native stand-ins first, through Directory.Build.targets).
# "./build.sh test" then runs every test project under Mono and Xvfb and prints "N passed, N failed".
set -e
cd "$(dirname "$0")"
dotnet build LORMEFEN.slnx -nologo -clp:ErrorsOnly
[ "$1" = test ] || exit 0
export MONO_IOMAP=all
packages=$(dotnet nuget locals global-packages -l | sed "s/^global-packages: //")
runner=$(ls "$packages"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
passed=0; failed=0; display=99
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  for try in 1 2; do
    out=$(mktemp -d)
    # Each run takes a display number of its own, apart from those of the runs before it.
    display=$((display + 1))
    # A fresh HOME gives each test assembly a fresh registry (HKCU) and user data folder.
    # A fresh MONO_REGISTRY_PATH does the same for the machine hives (HKCR).
    HOME=$out MONO_REGISTRY_PATH=$out/registry xvfb-run -a -n $display timeout -k 10 900 mono "$runner" "$dll" -noshadow -xml "$out/result.xml" || true
    # Mono may abort in libgdiplus while unloading the tests' domain, before the results are written, and a run may
    # find no X server to talk to: run once more.
    [ -f "$out/result.xml" ] && ! grep -q "Could not open display" "$out/result.xml" && break
  done
  p=$(grep -o 'passed="[0-9]*"' "$out/result.xml" | head -1 | grep -o '[0-9]*' || echo 0)
  f=$(grep -o 'failed="[0-9]*"' "$out/result.xml" | head -1 | grep -o '[0-9]*' || echo 1)
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-1}))
done
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
