#!/bin/bash
# Starts the OBD device stand-in (the adapter and the car, ObdDevice.exe) behind a serial port.
#   start.sh <elm|mobydic> <port link path> [protocol 1-9]
#       builds what is missing, starts socat in the background with a pseudo-terminal linked at the
#       port path (e.g. /dev/ttyUSB0, which the port list shows; other paths work when typed) and
#       the simulator on its other side, waits for the link, prints the socat pid. The pid and the
#       simulator's log (requests and answers) go to /tmp/garleno-obddevice/<port path with _>.pid/.log.
#   start.sh stop <port link path>      stops it (the simulator ends with socat, the link goes).
#   start.sh lib                        builds the ioctl wrapper and prints its path.
# Garleno (or the test runner) must run with LD_PRELOAD="$(start.sh lib)": Mono's SerialPort
# cannot open a pseudo-terminal without it (see ptyioctl.c).
set -e
here=$(cd "$(dirname "$0")" && pwd)
lib=$here/bin/ptyioctl.so
exe=$here/bin/Debug/net48/ObdDevice.exe
state=/tmp/garleno-obddevice

if [ ! "$lib" -nt "$here/ptyioctl.c" ]; then
    mkdir -p "$here/bin"
    gcc -shared -fPIC -o "$lib.$$" "$here/ptyioctl.c" -ldl
    mv -f "$lib.$$" "$lib"
fi

stop() {
    local pidfile=$state/$(echo "$1" | tr / _).pid
    [ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null || true
    rm -f "$pidfile"
    for _ in $(seq 50); do [ -e "$1" ] || return 0; sleep 0.1; done
    rm -f "$1"
}

case "$1" in
lib)
    echo "$lib"
    exit 0 ;;
stop)
    [ -n "$2" ] || { echo "usage: $0 stop <port link path>" >&2; exit 2; }
    stop "$2"
    exit 0 ;;
elm|mobydic)
    [ -n "$2" ] || { echo "usage: $0 <elm|mobydic> <port link path> [protocol 1-9]" >&2; exit 2; } ;;
*)
    echo "usage: $0 <elm|mobydic> <port link path> [protocol 1-9] | stop <port link path> | lib" >&2
    exit 2 ;;
esac

[ -f "$exe" ] || dotnet build "$here/ObdDevice.vbproj" -nologo -v q -clp:ErrorsOnly >&2
mkdir -p "$state"
name=$state/$(echo "$2" | tr / _)
stop "$2"
setsid socat "pty,raw,echo=0,link=$2" "EXEC:mono $exe $1 ${3:-3}" >"$name.log" 2>&1 </dev/null &
echo $! >"$name.pid"
for _ in $(seq 100); do [ -e "$2" ] && break; sleep 0.1; done
[ -e "$2" ] || { echo "socat did not make $2 (see $name.log)" >&2; exit 1; }
echo $!
