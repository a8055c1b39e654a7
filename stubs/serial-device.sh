#!/bin/bash
# Stand-in for the serial device, which this machine lacks: two linked pseudo-terminals,
# /tmp/nmea-port for the program and /tmp/nmea-device for the device, and ptyshim.so for
# mono to preload. `cat /tmp/nmea-device` shows what the device receives.
cd "$(dirname "$0")"
[ -f ptyshim.so ] || gcc -shared -fPIC -o ptyshim.so ptyshim.c -ldl
pgrep -f link=/tmp/nmea-port >/dev/null || socat pty,raw,echo=0,link=/tmp/nmea-port pty,raw,echo=0,link=/tmp/nmea-device &
sleep 1
