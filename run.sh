#!/usr/bin/env bash
# Builds SydeZa and its stand-ins in stubs/, then runs the tests or starts the program under Mono.
#   ./run.sh test              builds and runs the tests under Xvfb
#   ./run.sh [SERIAL VERSION]  starts the program; with SERIAL and VERSION the stand-in adapter
#                              answers on /dev/ttyUSB0 until the program ends
set -e
cd "$(dirname "$0")"
mkdir -p stubs/bin
gcc -shared -fPIC -o stubs/bin/ptyserial.so stubs/ptyserial.c -ldl
export MONO_IOMAP=all
if [ "$1" = test ]; then
    LD_PRELOAD=$PWD/stubs/bin/ptyserial.so exec xvfb-run -a -s -noreset dotnet test tests
fi
dotnet build -nologo -v q src
if [ -n "$2" ]; then
    dotnet build -nologo -v q stubs/Adapter
    rm -f /dev/ttyUSB0
    socat pty,raw,echo=0,link=/dev/ttyUSB0 EXEC:"mono stubs/Adapter/bin/Debug/net48/Adapter.exe $1 $2" &
    trap 'kill $!' EXIT
    while [ ! -e /dev/ttyUSB0 ]; do sleep 0.1; done
fi
LD_PRELOAD=$PWD/stubs/bin/ptyserial.so mono src/bin/Debug/net48/SydeZa.exe
