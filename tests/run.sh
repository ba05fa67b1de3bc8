#!/bin/bash
# Builds the program and the tests, then runs the tests under Mono with a virtual display.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/DeusEx.Tests/DeusEx.Tests.vbproj
dotnet build stubs/modem/Modem.vbproj
RUNNER=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
export MONO_IOMAP=all HOME=$(mktemp -d)
# Mono's SerialPort opens the modem stand-in's pseudo-terminals only with this config.
mkdir -p $HOME/.mono && cp stubs/modem/mono-config $HOME/.mono/config
xvfb-run -a mono $RUNNER \
    tests/DeusEx.Tests/bin/Debug/net48/DeusEx.Tests.dll -noshadow -appdomains denied "$@"
