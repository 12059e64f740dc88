#!/bin/bash
# Stand-in for the Garleno Online web service: starts GarlenoService in the background on
# 127.0.0.1:<port> (default 8731) and points Garleno's web service address (the setting GarlenoWSUrl
# in Garleno.exe.config) at it. Uploads go to bin/Debug/net48/Uploads, packages are listed from
# bin/Debug/net48/Packages/<GaugePack|ChartPack>.  Usage: service.sh start [port] | service.sh stop
cd "$(dirname "$0")"
bin=bin/Debug/net48
config=../../Garleno/bin/Debug/net48/Garleno.exe.config
case "$1" in
    start)
        port=${2:-8731}
        [ -f $bin/service.pid ] && kill "$(cat $bin/service.pid)" 2>/dev/null
        nohup mono $bin/GarlenoService.exe "$port" >$bin/service.log 2>&1 &
        echo $! >$bin/service.pid
        sed -i "s|<value>http://127.0.0.1:[0-9]*/GarlenoWS.asmx</value>|<value>http://127.0.0.1:$port/GarlenoWS.asmx</value>|" $config
        echo "Garleno web service stand-in on http://127.0.0.1:$port/ (pid $(cat $bin/service.pid))";;
    stop)
        [ -f $bin/service.pid ] && kill "$(cat $bin/service.pid)" 2>/dev/null
        rm -f $bin/service.pid;;
    *)
        echo "usage: $0 start [port] | stop"; exit 2;;
esac
