#!/bin/bash
# Builds the program and starts it under Mono on the Xvfb display (DISPLAY, default :99).
cd "$(dirname "$0")"
. ./env.sh
dotnet build src/BRITETIX/BRITETIX.vbproj -v q -nologo || exit 1
cd src/BRITETIX/bin/Debug/net48 && exec mono OMCS.exe "$@"
