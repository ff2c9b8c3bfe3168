#!/usr/bin/env bash
# Starts the programmer under Mono (it needs a display, DISPLAY) with the stand-ins of stubs/:
# builds the program, the stand-in controller and the modem-line library, links a socat
# pseudo-terminal pair as COM3 (the program's end) and controller (the stand-in's end) in the
# program's working folder, src/bin/Debug/net48, and ends socat and the stand-in when the
# program exits. The stand-in's flash is the file flash.bin in that folder.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
dotnet build "$root/src" -nologo -v q
dotnet build "$root/stubs/Controller" -nologo -v q
gcc -shared -fPIC -o "$root/stubs/modemlines.so" "$root/stubs/modemlines.c" -ldl
cd "$root/src/bin/Debug/net48"
pids=()
trap 'kill "${pids[@]}" 2>/dev/null || true' EXIT
socat PTY,link=COM3,raw,echo=0 PTY,link=controller,raw,echo=0 &
pids+=($!)
while [ ! -e COM3 ] || [ ! -e controller ]; do sleep 0.1; done
mono "$root/stubs/Controller/bin/Debug/net48/Controller.exe" controller flash.bin &
pids+=($!)
LD_PRELOAD="$root/stubs/modemlines.so" mono QuariVio.exe
