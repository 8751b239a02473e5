#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono with an X display and the
# stand-ins from stubs/ (see README).
set -eu
cd "$(dirname "$0")/.."
dotnet build tests/vm.Tests.vbproj -nologo -v q -clp:ErrorsOnly
xvfb-run -a -s "-screen 0 1366x768x24" mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/vm.Tests.dll -noshadow -noappdomain -parallel none "$@"
