#!/usr/bin/env bash
# Stand-in for the MOM200+ meter's serial line: builds MeterStandIn, links DIR/com1 to it through a
# socat pty pair, runs COMMAND and stops the stand-in and socat when COMMAND ends.
# Usage: stubs/meter.sh DIR COMMAND...
set -eu
stubs=$(cd "$(dirname "$0")" && pwd)
com1=$1/com1 && shift
mkdir -p "$(dirname "$com1")"
dotnet build "$stubs/MeterStandIn.vbproj" -nologo -v q >/dev/null
line=$(mktemp -d)
# Mono's SerialPort.Open fails on a pty, whose TIOCMGET gives ENOTTY: set_signal becomes isatty.
sed '/dll="MonoPosixHelper"/i <dllmap dll="MonoPosixHelper"><dllentry dll="libc.so.6" name="set_signal" target="isatty"/></dllmap>' \
    /etc/mono/config > "$line/config"
export MONO_CONFIG=$line/config
socat pty,raw,echo=0,link="$com1" pty,raw,echo=0,link="$line/meter" & socat=$!
trap 'kill $socat ${meter-} 2>/dev/null; rm -rf "$line"' EXIT
while [ ! -e "$com1" ] || [ ! -e "$line/meter" ]; do sleep 0.1; done
mono "$stubs/bin/Debug/net48/MeterStandIn.exe" "$line/meter" "$stubs/meter-data.txt" & meter=$!
"$@"
