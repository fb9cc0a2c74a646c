#!/bin/sh
# Builds the device stand-ins (every *.c here) as one shared library, and links it under each
# DLL name the code imports: lib<Name>.so for each <Name>.c (and libCoredll.so, as one import
# spells it). Mono looks a DllImport("Name.dll") up as libName.so on LD_LIBRARY_PATH.
set -e
here=$(cd "$(dirname "$0")" && pwd)
out=${1:-$here/../../build/native}
mkdir -p "$out"
gcc -shared -fPIC -O1 -Wall -Wno-unused-parameter -DDEFAULT_DEVICE_DIR="\"$here/world\"" \
    -o "$out/libdevice.so" "$here"/*.c -lpthread
for c in "$here"/*.c; do
    name=$(basename "$c" .c)
    [ "$name" = device ] && continue
    ln -sf libdevice.so "$out/lib$name.so"
done
ln -sf libdevice.so "$out/libCoredll.so"
