#!/usr/bin/env bash
# Starts the logger device stand-in (ThermoLoggerDevice) on the pseudo-terminal DIR/COM1 and
# registers COM1 in the Mono registry folder DIR/registry (HARDWARE\DEVICEMAP\SERIALCOMM), the
# place the C# Thermo Logger lists ports from. Runs until killed.
# Usage: start-device.sh DIR DIALECT RECORDS.csv    (DIALECT: frames, text or bytes)
set -euo pipefail
dir=$(cd "$1" && pwd)
here=$(cd "$(dirname "$0")" && pwd)
records=$(cd "$(dirname "$3")" && pwd)/$(basename "$3")
key="$dir/registry/LocalMachine/hardware/devicemap/serialcomm"
mkdir -p "$key"
echo '<values><value name="\Device\Serial0" type="string">COM1</value></values>' > "$key/values.xml"
exec socat pty,raw,echo=0,link="$dir/COM1" EXEC:"mono $here/ThermoLoggerDevice/bin/Debug/net48/ThermoLoggerDevice.exe $2 $records"
