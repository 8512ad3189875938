#!/bin/bash
# Builds CallaVan and starts it, with the Grbl board stand-in behind the port GRBL_PORT.
# Without a display it opens on an Xvfb display (DISPLAY :5, kept up for a restart).
set -e
cd "$(dirname "$0")"
PORT=${GRBL_PORT:-/dev/ttyUSB0}
dotnet build src/CallaVan.vbproj -c Release -o out/app -v q -nologo
dotnet build stubs/GrblBoard/GrblBoard.vbproj -c Release -o out/board -v q -nologo
gcc -shared -fPIC -o out/libptymodem.so stubs/ptymodem.c -ldl
export LD_PRELOAD=$PWD/out/libptymodem.so MONO_IOMAP=all PATH=$PWD/stubs:$PATH
socat pty,link="$PORT",raw,echo=0 EXEC:"mono $PWD/out/board/GrblBoard.exe --axes ${GRBL_AXES:-4}" &
board=$!
trap 'kill $board 2>/dev/null' EXIT
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:5
  pgrep -f "Xvfb :5" >/dev/null || (Xvfb :5 -screen 0 1400x900x24 >/dev/null 2>&1 &)
  sleep 1
fi
mono out/app/CallaVan.exe
# A language change restarts the program in a new process: the board stays until it ends.
while pgrep -f "out/app/CallaVan.exe" >/dev/null; do sleep 1; done
