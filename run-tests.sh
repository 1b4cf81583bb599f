#!/usr/bin/env bash
# Builds the three programs, the stand-ins in stubs/ and the tests, then runs every test under
# Mono and Xvfb (each test project in its own output folder, where the device's COM1 lies).
set -euo pipefail
# One X server for all three test runs (a server started for each run once failed to open).
[ -n "${DISPLAY:-}" ] || exec xvfb-run -a bash "$0" "$@"
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -o stubs/ptymodem/ptymodem.so stubs/ptymodem/ptymodem.c -ldl
for project in stubs/ThermoLoggerDevice/ThermoLoggerDevice.csproj tests/*/*.??proj; do
  dotnet build "$project" -nologo -v q
done
runner=$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
# A fresh HOME keeps Mono's file dialogs from starting in a folder remembered from another run.
export MONO_IOMAP=all LD_PRELOAD=$PWD/stubs/ptymodem/ptymodem.so HOME=$(mktemp -d)
status=0
for tests in App.Tests ThermoLogger.Tests THERMOLOGGERVB.Tests; do
  (cd "tests/$tests/bin/Debug/net48" && mono "$runner" "$tests.dll" -noshadow) | tee -a "$HOME/results.txt" || status=1
done
grep -h "Total:" "$HOME/results.txt" | tr -d ',' | awk '{t+=$3; e+=$5; f+=$7; s+=$9} END {print t-e-f-s " passed, " e+f " failed, " s " skipped"}'
exit $status
