#!/usr/bin/env bash
# Builds both programs and runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build 001_ZENSATIX/src/ZENSATIX.vbproj
dotnet build 002_SetupFST/src/SetupFST.vbproj
dotnet build tests/Tests.vbproj
cd tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono ~/.nuget/packages/nunit.consolerunner/3.22.0/tools/nunit3-console.exe Tests.dll --inprocess --noresult "$@"
