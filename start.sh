#!/bin/bash
# Builds and starts the ASC-Flasher under Mono with the stand-ins of stubs/: the module on
# /dev/ttyUSB0 (needs root), answering with the reply given (default ASCAudiA64G), and the
# flashing utility with asc.mhx in the working directory. Starts Xvfb where no display is set.
set -e
cd "$(dirname "$0")"
dotnet build stubs/Flashly/Flashly.vbproj
dotnet build src/WindowsApplication1.vbproj
gcc -shared -fPIC -o stubs/modemlines.so stubs/modemlines.c -ldl
if [ -z "$DISPLAY" ]; then
    Xvfb :99 & xvfb=$!
    export DISPLAY=:99
fi
bash stubs/asc-module.sh "$@" & module=$!
trap 'kill $module $xvfb 2>/dev/null' EXIT
cd stubs/Flashly/bin/Debug/net48
LD_PRELOAD=$OLDPWD/stubs/modemlines.so mono "$OLDPWD/src/bin/Debug/net48/WindowsApplication1.exe"
