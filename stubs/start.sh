#!/bin/bash
# Starts the program as a user starts it, on this machine: builds it, readies the stand-ins
# (stubs/env.sh) and runs it with Mono, under xvfb-run when there is no display.
set -e
cd "$(dirname "$0")/.."
dotnet build -v q -nologo src/L32Lookups.vbproj
dotnet build -v q -nologo stubs/Server/Server.vbproj
. stubs/env.sh
if [ -z "$DISPLAY" ]; then exec xvfb-run -a -s "-screen 0 1280x900x24" mono "$EXE"; fi
exec mono "$EXE"
