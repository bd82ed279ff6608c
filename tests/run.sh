#!/bin/bash
# Builds the program, the stand-ins and the tests, then runs the tests under Mono with the
# modem-line stand-in preloaded. Needs a display (DISPLAY) and root (for /dev/ttyUSB0).
set -e
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj
gcc -shared -fPIC -o stubs/modemlines.so stubs/modemlines.c -ldl
LD_PRELOAD=$PWD/stubs/modemlines.so mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Debug/net48/Tests.dll -noshadow -parallel none
