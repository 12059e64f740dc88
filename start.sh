#!/bin/bash
# Starts Garleno with the stand-ins it needs: the printer queue, the OBD device stand-in (an ELM327
# adapter and a car) on /dev/ttyUSB0 and the Garleno Online service on 127.0.0.1:8731. Builds first
# when the program has not been built. Arguments: [elm|mobydic] [car protocol 1-9].
cd "$(dirname "$0")"
export MONO_IOMAP=all
[ -f Garleno/bin/Debug/net48/Garleno.exe ] || dotnet build Garleno.sln -nologo -v q -clp:ErrorsOnly || exit 1
bash stubs/Printer/start.sh
bash stubs/ObdDevice/start.sh "${1:-elm}" /dev/ttyUSB0 ${2:-} >/dev/null || exit 1
bash stubs/GarlenoService/service.sh start >/dev/null || exit 1
LD_PRELOAD=$(bash stubs/ObdDevice/start.sh lib) mono Garleno/bin/Debug/net48/Garleno.exe
bash stubs/GarlenoService/service.sh stop >/dev/null
bash stubs/ObdDevice/start.sh stop /dev/ttyUSB0 >/dev/null
