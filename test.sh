#!/bin/bash
# Builds the program, the board stand-in and the tests, then runs every test under Xvfb.
set -e
cd "$(dirname "$0")"
dotnet build tests/CallaVan.Tests/CallaVan.Tests.vbproj -c Release -o out/tests -v q -nologo
dotnet build stubs/GrblBoard/GrblBoard.vbproj -c Release -o out/board -v q -nologo
gcc -shared -fPIC -o out/libptymodem.so stubs/ptymodem.c -ldl
export XDG_CONFIG_HOME=$(mktemp -d) LD_PRELOAD=$PWD/out/libptymodem.so MONO_IOMAP=all PATH=$PWD/stubs:$PATH
xvfb-run -a -s "-screen 0 1400x900x24" mono --debug "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
  out/tests/CallaVan.Tests.dll -parallel none "$@"
