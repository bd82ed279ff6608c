#!/bin/bash
# Stand-in for the ASC module on its serial adapter: a pseudo-terminal at /dev/ttyUSB0 that
# answers each opening of the port with one reply line, as the module does after its boot.
# Usage: asc-module.sh [reply]   (default ASCAudiA64G: device, maker and ID packed together)
# The program opens the pty only with modemlines.so preloaded (see modemlines.c).
reply=${1:-ASCAudiA64G}
trap 'kill $socat 2>/dev/null; exit' INT TERM
while :; do
    socat PTY,link=/dev/ttyUSB0,raw,echo=0,waitslave,pty-interval=0.02 SYSTEM:"echo $reply; sleep 1" &
    socat=$!
    wait $socat
done
