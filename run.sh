#!/usr/bin/env bash
# Builds and starts the program on the X display in $DISPLAY, with the stand-ins from stubs/ on PATH.
set -eu
cd "$(dirname "$0")"
dotnet build src/vm.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build stubs/explorer/explorer.vbproj -nologo -v q -clp:ErrorsOnly
# Mono's Process.Start (under VB.Shell) takes a program from PATH only by the exact name asked for
# and with the execute bit, so the Explorer stand-in goes on PATH as stubs/explorer/bin/explorer.
install -m 755 stubs/explorer/bin/Debug/net48/explorer.exe stubs/explorer/bin/explorer
export PATH="$PWD/stubs/explorer/bin:$PWD/stubs:$PATH"
exec mono src/bin/Debug/net48/vm.exe
