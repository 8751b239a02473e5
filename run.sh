#!/usr/bin/env bash
# Builds and starts the program on the X display in $DISPLAY, with the stand-ins from stubs/.
set -eu
cd "$(dirname "$0")"
dotnet build src/vm.vbproj -nologo -v q -clp:ErrorsOnly
export ALSA_CONFIG_PATH="$PWD/stubs/asound.conf" PATH="$PWD/stubs:$PATH"
exec mono src/bin/Debug/net48/vm.exe
