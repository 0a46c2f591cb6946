#!/usr/bin/env bash
# Builds the program and the stand-ins in stubs/, starts the radar stand-in (its memory
# loaded from the .GRS file given as the first argument, if any) and runs the program
# under Mono with COM8 on the stand-in's pseudo-terminal. The stand-in stops with it.
set -e
cd "$(dirname "$0")"
make -s -C stubs
dotnet build -nologo -v q src/BTerminalforPocketPC.vbproj
mkdir -p "/my documents"
coproc RADAR { exec stubs/radar "$@"; }
trap 'kill $RADAR_PID' EXIT
read -r COM8 <&"${RADAR[0]}"
export COM8 MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/stubs"
mono src/bin/Debug/net48/BTerminalforPocketPC.exe
