#!/usr/bin/env bash
# Starts the program with the stand-ins' services: builds it when needed, puts the sample host
# settings (stubs/settings.txt) beside the exe when none is there, runs it under Mono (under
# xvfb-run when there is no display).
set -e
cd "$(dirname "$0")"
bash stubs/services.sh
out=src/bin/Release/net48
[ -f "$out/VIPSync.exe" ] || dotnet build src/VIPSync.vbproj -c Release -nologo -v q
[ -f "$out/settings.txt" ] || cp stubs/settings.txt "$out/settings.txt"
cd "$out"
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then exec mono VIPSync.exe; else exec xvfb-run -a -s "-screen 0 1400x900x24" mono VIPSync.exe; fi
