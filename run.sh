#!/usr/bin/env bash
# Builds and starts the program on the X display in $DISPLAY, with the stand-in from stubs/ on PATH.
set -eu
cd "$(dirname "$0")"
dotnet build src/vm.vbproj -nologo -v q -clp:ErrorsOnly
export PATH="$PWD/stubs:$PATH"
exec mono src/bin/Debug/net48/vm.exe
