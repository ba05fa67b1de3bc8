#!/bin/bash
# Builds and starts the program as its users run it; a virtual display is started when there is none.
set -e
cd "$(dirname "$0")"
dotnet build src/DeusEx.vbproj -v q -nologo
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
    Xvfb :42 -screen 0 1280x1024x24 &
    export DISPLAY=:42
fi
exec mono src/bin/Debug/net48/DeusEx.exe
