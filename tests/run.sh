#!/bin/bash
# Builds the solution and runs every test under Mono, in a virtual X display for the tests that
# open windows. Extra arguments go to the xunit console runner (for example -method Name).
set -e
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build Garleno.sln -nologo -v q -clp:ErrorsOnly
# Print previews need a printer: the printer stand-in's CUPS queue.
bash stubs/Printer/start.sh
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
# The OBD device stand-in's port is a pseudo-terminal: Mono's SerialPort opens it with this wrapper.
ptyioctl=$(bash stubs/ObdDevice/start.sh lib)
# The program's user settings go to a folder of this run's own.
settings=$(mktemp -d)
trap 'rm -rf "$settings"' EXIT
export XDG_CONFIG_HOME=$settings/config XDG_DATA_HOME=$settings/data
xvfb-run -a -s "-screen 0 1280x1024x24" env LD_PRELOAD="$ptyioctl" mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/Garleno.Tests/bin/Debug/net48/Garleno.Tests.dll -noshadow "$@"
