#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono. DISPLAY must name a running
# X server (Xvfb).
set -eo pipefail
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj
export MONO_IOMAP=all
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.22.0/tools/nunit3-console.exe" \
    tests/bin/Debug/net48/Tests.dll --inprocess --noresult |
    awk '{ print } /Test Count:/ { gsub(",", ""); print "tests: " $5 " passed, " $7 " failed" }'
