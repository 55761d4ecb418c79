#!/usr/bin/env bash
# Starts the program with the panel stand-in on the other end of its line: builds what is missing,
# pairs two pseudo-terminals with socat in the program's folder (com3 for the program, panel3 for the
# panel), starts the panel with stubs/Panel/panel.txt, reading events from this terminal, and the
# program; ends what it started when the program ends.
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
bin=$root/src/bin/Debug/net48
panel=$root/stubs/Panel/bin/Debug/net48/Panel.exe
[ -f "$bin/GalneRex.exe" ] || dotnet build "$root/src/GalneRex.vbproj" >&2
[ -f "$panel" ] || dotnet build "$root/stubs/Panel/Panel.vbproj" >&2
cd "$bin"
rm -f com3 panel3
socat pty,raw,echo=0,link=com3 pty,raw,echo=0,link=panel3 &
line=$!
while [ ! -e com3 ] || [ ! -e panel3 ]; do sleep 0.1; done
mono "$panel" panel3 "$root/stubs/Panel/panel.txt" <&0 &
device=$!
trap 'kill $device $line 2>/dev/null || true' EXIT
LANG=ru_RU.UTF-8 MONO_IOMAP=all mono GalneRex.exe
