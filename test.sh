#!/bin/sh
# Builds everything, then runs every test project under Mono and Xvfb; the last line is
# "N passed, N failed" from the runner's totals. Exits non-zero when a test fails.
cd "$(dirname "$0")"
root=$(pwd)
sh build.sh || exit 1
runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/*/tools/net48/xunit.console.exe | tail -n 1)
export FONTCONFIG_FILE="$root/fonts.conf" MONO_IOMAP=all LD_LIBRARY_PATH="$root/build/native${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
log=build/test.log
: > "$log"
for t in build/bin/*.Tests/*.Tests.dll; do
    (cd / && xvfb-run -a -s "-screen 0 800x600x24" mono "$runner" "$root/$t" -parallel none -noappdomain) 2>&1 | tee -a "$log"
done
tr -d ',' < "$log" | awk '/Total: [0-9]+/ { for (i = 1; i < NF; i++) { if ($i == "Total:") t += $(i+1); if ($i == "Failed:" || $i == "Errors:") f += $(i+1) } }
    END { printf "%d passed, %d failed\n", t - f, f; exit (t == 0 || f > 0) }'
