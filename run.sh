#!/usr/bin/env bash
# Starts the device stand-in (stubs/device.py) on a socat pty pair and SunFlower on the other end of
# it: type /tmp/sunflower-port in the port dialog. Without a display, SunFlower runs under Xvfb on :99.
# Arguments go to the stand-in: --lat DEG --lon DEG --mbar HPA.
set -eu
cd "$(dirname "$0")"
shim=$PWD/stubs/ptyshim.so
trap 'kill $(jobs -p) 2>/dev/null' EXIT
rm -f /tmp/sunflower-device /tmp/sunflower-port
socat pty,raw,echo=0,link=/tmp/sunflower-device pty,raw,echo=0,link=/tmp/sunflower-port &
for _ in $(seq 50); do [ -e /tmp/sunflower-port ] && break; sleep 0.1; done
python3 -u stubs/device.py /tmp/sunflower-device "$@" &
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :99 -screen 0 1024x768x24 &
  export DISPLAY=:99
  for _ in $(seq 50); do [ -e /tmp/.X11-unix/X99 ] && break; sleep 0.1; done
  echo "No display: SunFlower runs under Xvfb on :99 (screenshot: import -display :99 -window root shot.png)"
fi
cd src/bin/SunFlower/Release/net48
MONO_HELP_VIEWER=xchm LD_PRELOAD=$shim mono SunFlower.exe
