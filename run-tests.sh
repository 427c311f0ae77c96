#!/bin/bash
# Builds the program and its tests, runs them under Mono and Xvfb, and prints "N passed, N failed".
# LANG is a locale that the C library has (C.UTF-8); MONO_GC_DEBUG as in the README's start command.
set -o pipefail; cd "$(dirname "$0")"; log=$(mktemp)
export PATH="$PWD/stubs/bin:$PATH" MONO_IOMAP=all LANG=C.UTF-8 MONO_GC_DEBUG=disable-minor XDG_DATA_HOME=$(mktemp -d)
# No sound card here: Mono's player then spins a core for each system sound the program plays
# until the run ends, so ALSA's default device is pointed at its null device.
export ALSA_CONFIG_PATH=$(mktemp); echo 'pcm.!default { type null }' > "$ALSA_CONFIG_PATH"
xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/FFExplorer.Tests/FFExplorer.Tests.vbproj 2>&1 | tee "$log"; rc=$?
sum=$(grep -E '^(Passed|Failed)!' "$log" | tail -1)
if [ -n "$sum" ] && ! grep -q "Test Run Aborted" "$log"; then
  p=$(sed -E 's/.*Passed: *([0-9]+).*/\1/' <<<"$sum"); f=$(sed -E 's/.*Failed: *([0-9]+).*/\1/' <<<"$sum")
  echo "$p passed, $f failed"
else echo "0 passed, 1 failed"; [ $rc -eq 0 ] && rc=1; fi
rm -f "$log"; exit $rc
