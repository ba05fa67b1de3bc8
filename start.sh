#!/bin/bash
# Builds and starts the program as its users run it; a virtual display is started when there is none.
# The PLM and W800RF stand-ins (stubs/modem) run meanwhile on COM3 and COM4 of the data folder.
set -e
cd "$(dirname "$0")"
dotnet build src/DeusEx.vbproj -v q -nologo
dotnet build stubs/modem/Modem.vbproj -v q -nologo
export MONO_IOMAP=all
# The data folder (Documents is $HOME under Mono) gets the shipped files the user does not have yet.
DATA="$HOME/Deus Ex Machina"
mkdir -p "$DATA" "$HOME/.mono"
cp -rn data/. "$DATA/" || true # some cp versions fail -n when they skip a file
# Mono's SerialPort opens the stand-ins' pseudo-terminals only with this config.
cp stubs/modem/mono-config "$HOME/.mono/config"
# Lines appended to modem.in go to the stand-ins ("w800 A1 on", "plm 02 50 ..."); they log to modem.log.
touch "$DATA/modem.in"
tail -n 0 -f --pid=$$ "$DATA/modem.in" | mono stubs/modem/bin/Debug/net48/Modem.exe "$DATA" > "$DATA/modem.log" &
MODEM=$!
trap 'kill $MODEM' EXIT
until grep -q COM4 "$DATA/modem.log"; do kill -0 $MODEM; sleep 0.2; done
if [ -z "$DISPLAY" ]; then
    Xvfb :42 -screen 0 1280x1024x24 &
    XVFB=$!
    export DISPLAY=:42
    # A window manager, as on a desktop: without one Mono never raises Form.Activated.
    until [ -e /tmp/.X11-unix/X42 ]; do kill -0 $XVFB; sleep 0.2; done
    openbox &
    trap "kill $MODEM $! $XVFB" EXIT
fi
# The Windows fonts the designers use, as Liberation fonts (stubs/fonts.conf).
export FONTCONFIG_FILE="$PWD/stubs/fonts.conf"
mono src/bin/Debug/net48/DeusEx.exe
