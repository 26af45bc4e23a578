#!/usr/bin/env bash
# Builds the program and its tests, starts the stand-ins (and Xvfb where there is no DISPLAY)
# and runs the tests under Mono.
set -e
cd "$(dirname "$0")/.."
bash stubs/start.sh
if [ -z "$DISPLAY" ]; then
    export DISPLAY=:99
    if [ ! -e /tmp/.X11-unix/X99 ]; then
        setsid Xvfb :99 -screen 0 1024x768x24 </dev/null >/dev/null 2>&1 &
        for _ in $(seq 50); do [ -e /tmp/.X11-unix/X99 ] && break; sleep 0.2; done
    fi
fi
dotnet build tests
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
    tests/bin/Debug/net48/HardwareTestApplication.Tests.dll
