#!/bin/bash
# Starts brideRia with its stand-ins (after `dotnet build all.sln`): the SQL Server stand-in on
# 127.0.0.1,14330 (databases in bin/sqldata, built from db/*.sql on first use) and the plant server
# stand-in (ports from bin/config/brideRia.ini), then the main program; the stand-ins stop with it.
# Without a display it runs under xvfb-run.
cd "$(dirname "$0")/bin" || exit 1
export MONO_IOMAP=all

wait_port() {
    for i in $(seq 1 60); do
        (echo > /dev/tcp/127.0.0.1/$1) 2>/dev/null && return 0
        sleep 0.5
    done
    echo "start.sh: port $1 does not answer" >&2
    return 1
}

mono SqlServer.exe --port 14330 > sqlserver.log 2>&1 &
SQL_PID=$!
mono IcamServer.exe > icamserver.log 2>&1 &
ICAM_PID=$!
trap 'kill $SQL_PID $ICAM_PID 2>/dev/null' EXIT

wait_port 14330 || exit 1
wait_port "$(sed -n 's/^SERVERTCPPORT=\([0-9]*\).*/\1/p' config/brideRia.ini)" || exit 1

if [ -n "$DISPLAY" ]; then
    mono brideRia.exe "$@"
else
    xvfb-run -a mono brideRia.exe "$@"
fi
