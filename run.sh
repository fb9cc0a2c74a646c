#!/bin/sh
# Starts one program of the build: ./run.sh NAME [ARGS], NAME being the exe's name without .exe.
# Runs from / (CE has no current directory) with the stand-ins on LD_LIBRARY_PATH; without
# a DISPLAY it opens one under Xvfb (SCREEN sets its size, 800x600x24 by default).
root=$(cd "$(dirname "$0")" && pwd)
name=$1; shift
exe=$(ls "$root"/build/bin/*/"$name.exe" | grep -v "\.Tests/" | head -n 1)
export FONTCONFIG_FILE="$root/fonts.conf" MONO_IOMAP=all LD_LIBRARY_PATH="$root/build/native${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
cd /
if [ -n "$DISPLAY" ]; then exec mono "$exe" "$@"; fi
exec xvfb-run -a -s "-screen 0 ${SCREEN:-800x600x24}" mono "$exe" "$@"
