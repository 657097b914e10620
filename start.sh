#!/bin/bash
# Builds the program (and the driver stand-in) if needed and starts it under Mono, from its folder,
# where crystal.bin is. stubs/hh stands in for hh.exe (Help > Contents).
set -e
cd "$(dirname "$0")"
dotnet build 006_MatrixControl/src/MatrixControl.vbproj -nologo -v q -clp:ErrorsOnly
BIN=006_MatrixControl/src/bin/Debug/net48
if [ ! -e $BIN/libMatrixDriver.so ] || [ stubs/MatrixDriver/MatrixDriver.c -nt $BIN/libMatrixDriver.so ]; then
    gcc -shared -fPIC -O2 -Wall -o $BIN/libMatrixDriver.so stubs/MatrixDriver/MatrixDriver.c
fi
export PATH="$PWD/stubs/hh:$PATH" MONO_IOMAP=all
cd $BIN
exec mono MatrixControl.exe "$@"
