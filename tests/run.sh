#!/usr/bin/env bash
# Builds the program and its tests, starts the stand-ins and runs the tests under Mono on a
# display of their own (xvfb-run picks a free one, so a stale or busy :99 does no harm).
set -e
cd "$(dirname "$0")/.."
bash stubs/start.sh
dotnet build tests
xvfb-run -a -s "-screen 0 1024x768x24" mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
    tests/bin/Debug/net48/HardwareTestApplication.Tests.dll
