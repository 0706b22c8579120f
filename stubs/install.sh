#!/bin/sh
# Lays the stand-ins out beside a built editor (or the tests, which host it) in folder $1:
# libuser32.so (the window calls), the converter d3dref91.dll (also in Angel_tem), the model
# tools OROCHIIE.exe, ORC.exe and orc.exe, and, unless data/ is there already, the stand-in game.
set -e
here=$(dirname "$0")
out=$1
mkdir -p "$out/Angel_tem"
gcc -shared -fPIC -O2 -o "$out/libuser32.so" "$here/user32.c"
cp "$here/d3dref91.dll" "$out/d3dref91.dll"
cp "$here/d3dref91.dll" "$out/Angel_tem/d3dref91.dll"
for tool in OROCHIIE.exe ORC.exe orc.exe; do cp "$here/orc_tools.py" "$out/$tool"; done
[ -d "$out/data" ] || python3 "$here/game.py" "$out/slots.txt" "$out"
