#!/bin/bash
# Builds the program and the tests, then runs the tests under Mono with a virtual display.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/DeusEx.Tests/DeusEx.Tests.vbproj
RUNNER=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
export MONO_IOMAP=all HOME=$(mktemp -d)
xvfb-run -a mono $RUNNER \
    tests/DeusEx.Tests/bin/Debug/net48/DeusEx.Tests.dll -noshadow -appdomains denied "$@"
