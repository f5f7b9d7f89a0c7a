#!/usr/bin/env bash
# Builds the host and the add-in, then starts the host with the add-in: ./start.sh [drawing.txt]
set -e
cd "$(dirname "$0")"
dotnet build stubs/Host/Host.vbproj -nologo -v q
dotnet build 002_CyroLio/src/App.vbproj -nologo -v q
run=(mono stubs/Host/bin/Debug/Host.exe 002_CyroLio/src/bin/Debug/CyroLio.App.dll "$@")
[ -n "$DISPLAY" ] || run=(xvfb-run -a "${run[@]}")
MONO_IOMAP=all exec "${run[@]}"
