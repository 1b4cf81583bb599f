#!/usr/bin/env bash
# Starts one of the three programs under Mono the README way: the logger device stand-in on COM1
# in the program's output folder (see start-device.sh), then the program through SerialEvents.
# Usage: stubs/run-program.sh vb|cs|textlog [RECORDS.csv]
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
root=$(dirname "$here")
case "$1" in
  vb) dir=$root/001_ThermoLogger/src/bin/Debug/net48; exe=THERMOLOGGER.exe; dialect=frames ;;
  cs) dir=$root/001_ThermoLogger/src/ThermoLogger/bin/Debug/net48; exe=ThermoLogger.exe; dialect=bytes ;;
  textlog) dir=$root/002_THERMOLOGGERVB/src/bin/Debug/net48; exe=THERMOLOGGER.exe; dialect=text ;;
  *) echo "usage: $0 vb|cs|textlog [RECORDS.csv]" >&2; exit 2 ;;
esac
rm -f "$dir/COM1"
"$here/start-device.sh" "$dir" "$dialect" "${2:-$here/sample-records.csv}" &
device=$!
trap 'kill $device' EXIT
while [ ! -e "$dir/COM1" ]; do sleep 0.1; done
cd "$dir"
MONO_IOMAP=all LD_PRELOAD="$here/ptymodem/ptymodem.so" MONO_REGISTRY_PATH="$dir/registry" \
  MONO_HELP_VIEWER="${MONO_HELP_VIEWER:-xdg-open}" mono "$here/SerialEvents/bin/Debug/net48/SerialEvents.exe" "$exe"
