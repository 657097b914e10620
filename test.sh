#!/bin/bash
# Builds every part (the solution and the stand-ins of stubs/) and runs the tests under Mono.
set -e
cd "$(dirname "$0")"
dotnet build MatrixControl.sln -nologo -v q
cd tests/MatrixControl.Tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" MatrixControl.Tests.dll
