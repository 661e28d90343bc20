#!/usr/bin/env bash
# Stand-in for the serial line to the load-cell module: a socat pseudo-terminal pair whose program end is
# linked as /dev/ttyUSB0, which Mono lists as a serial port, and MONO_CONFIG set to a copy of Mono's config
# that lets SerialPort open a pseudo-terminal (it cannot set DTR/RTS there). With --device the module
# stand-in (stubs/device) answers on the other end at address $DEVICE_ADDR (default 1).
# Usage: stubs/serial-line.sh [--device] COMMAND...  (runs COMMAND with DEVICE_LINE and DEVICE_EXE exported)
set -e
here=$(cd "$(dirname "$0")" && pwd)
work=$(mktemp -d)
export MONO_CONFIG=$work/mono-config DEVICE_LINE=$work/device DEVICE_EXE=$here/device/bin/Debug/net48/device.exe
dotnet build -nologo -v q "$here/device/device.vbproj" >/dev/null
# set_signal comes first: Mono resolves the functions it does not list with the dll of the last entry.
entries="<dllentry dll=\"libc.so.6\" name=\"set_signal\" target=\"abs\"/>"
for f in open_serial read_serial poll_serial write_serial close_serial set_attributes get_bytes_in_buffer \
         discard_buffer get_signals breakprop is_baud_rate_legal; do
    entries="$entries<dllentry dll=\"libMonoPosixHelper.so\" name=\"$f\" target=\"$f\"/>"
done
sed "s#\(<dllmap dll=\"MonoPosixHelper\" [^>]*\) />#\1>$entries</dllmap>#" /etc/mono/config > "$MONO_CONFIG"
socat pty,raw,echo=0,link=/dev/ttyUSB0 "pty,raw,echo=0,link=$DEVICE_LINE" &
pids=$!
trap 'kill $pids 2>/dev/null; rm -rf "$work"' EXIT
while [ ! -e /dev/ttyUSB0 ] || [ ! -e "$DEVICE_LINE" ]; do sleep 0.1; done
if [ "$1" = --device ]; then
    shift
    mono "$DEVICE_EXE" "$DEVICE_LINE" "${DEVICE_ADDR:-1}" &
    pids="$pids $!"
fi
"$@"
