#!/bin/bash
# Builds the program and its tests, starts the stand-in database and runs the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/BrineBex.Tests/BrineBex.Tests.vbproj -nologo -v q
if [ -f stubs/db/start-db.sh ]; then bash stubs/db/start-db.sh; fi
RUNNER="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# The tests write settings and Mono's registry (HKCU) under HOME: give them their own.
export HOME="$(mktemp -d /tmp/bbx-test-home.XXXXXX)" MONO_IOMAP=all LANG=de_DE.UTF-8
cd tests/BrineBex.Tests/bin/Debug/net48
set +e
timeout 45m xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" BrineBex.Tests.dll -parallel none "$@" | tee "$HOME/xunit.log"
rc=${PIPESTATUS[0]}
summe=$(grep -o "Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*" "$HOME/xunit.log" | tail -1)
if [ -n "$summe" ]; then
  read -r total errors failed skipped <<<"$(echo "$summe" | tr -dc '0-9 ' | xargs)"
  echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
fi
exit $rc
