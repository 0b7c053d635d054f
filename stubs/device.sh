#!/bin/sh
# Stand-in wiring for the ISP programmer device: ties ./COM1, ./COM2, ... (pseudo-terminals, in
# the working directory, where Mono looks for a port name) to one IspDevice each through socat,
# one per chip ID given, lets Mono open a pty as a serial port (MONO_CONFIG), then runs the command.
# An ID of - gives a port whose programmer never answers.
# Usage: stubs/device.sh ID [ID ...] -- command ...
stub=$(cd "$(dirname "$0")" && pwd)/bin/Debug/net48/IspDevice.exe
MONO_CONFIG=$(mktemp)
sed 's|</configuration>|<dllmap dll="MonoPosixHelper"><dllentry dll="libc.so.6" name="set_signal" target="abs"/></dllmap>\
<dllmap dll="MonoPosixHelper" target="$mono_libdir/libMonoPosixHelper.so" os="!windows"/>\
</configuration>|' /etc/mono/config > "$MONO_CONFIG"
export MONO_CONFIG
n=0
pids=""
while [ "$1" != "--" ]; do
  n=$((n + 1))
  device="EXEC:mono $stub $1"
  [ "$1" = - ] && device="SYSTEM:cat >/dev/null"
  socat pty,link=COM$n,raw,echo=0,ignoreeof "$device" &
  pids="$pids $!"
  while [ ! -e COM$n ]; do sleep 0.1; done
  shift
done
shift
"$@"
rc=$?
kill $pids
rm -f "$MONO_CONFIG"
exit $rc
