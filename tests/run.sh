#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, then runs the tests one at a time under a
# virtual X display.
set -e
cd "$(dirname "$0")/.."
bash stubs/build.sh
dotnet build tests
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/InstaladorScripts.Tests.dll -parallel none
