#!/bin/bash
# Builds the program and its tests, starts the stand-in database and runs the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/BrineBex.Tests/BrineBex.Tests.vbproj -nologo -v q
if [ -f stubs/db/start-db.sh ]; then bash stubs/db/start-db.sh; fi
export MONO_IOMAP=all LANG=de_DE.UTF-8
cd tests/BrineBex.Tests/bin/Debug/net48
xvfb-run -a -s "-screen 0 1280x1024x24" mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe BrineBex.Tests.dll -parallel none "$@"
