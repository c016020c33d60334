#!/usr/bin/env bash
# Builds the program, the instrument's stand-in and the tests, then runs the tests under Mono with
# the stand-in's modem-line library preloaded. DISPLAY must name a running X server (Xvfb).
set -eo pipefail
cd "$(dirname "$0")"
gcc -shared -fPIC -o stubs/modemlines.so stubs/modemlines.c -ldl
dotnet build tests/Tests.vbproj
export MONO_IOMAP=all LD_PRELOAD=$PWD/stubs/modemlines.so
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.22.0/tools/nunit3-console.exe" \
    tests/bin/Debug/net48/Tests.dll --inprocess --noresult |
    awk '{ print } /Test Count:/ { gsub(",", ""); print "tests: " $5 " passed, " $7 " failed" }'
