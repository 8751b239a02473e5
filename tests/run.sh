#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono with an X display and the
# stand-ins from stubs/ (see README). Ends with a line "N passed, N failed".
set -eu
cd "$(dirname "$0")/.."
dotnet build tests/vm.Tests.vbproj -nologo -v q -clp:ErrorsOnly
out=$(mktemp)
set +e
xvfb-run -a -s "-screen 0 1366x768x24" mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/vm.Tests.dll -noshadow -noappdomain -parallel none "$@" | tee "$out"
rc=${PIPESTATUS[0]}
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$out" |
  while read -r total errors failed skipped; do echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed"; done
rm -f "$out"
exit "$rc"
