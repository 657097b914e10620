#!/bin/bash
# Builds every part (the solution and the stand-ins of stubs/) and runs the tests under Mono.
set -e
cd "$(dirname "$0")"
dotnet build MatrixControl.sln -nologo -v q
# The driver stand-in goes next to every Common.dll, where Mono looks for MatrixDriver.dll
mkdir -p stubs/MatrixDriver/bin
gcc -shared -fPIC -O2 -Wall -o stubs/MatrixDriver/bin/libMatrixDriver.so stubs/MatrixDriver/MatrixDriver.c
for d in $(dirname $(find . -path '*/bin/*' -name Common.dll)); do cp stubs/MatrixDriver/bin/libMatrixDriver.so "$d"; done
cd tests/MatrixControl.Tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" MatrixControl.Tests.dll -noshadow
