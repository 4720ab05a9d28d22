#!/usr/bin/env bash
# Builds the program, the card stand-in and the LD_PRELOAD helper for Mono's SerialPort.
set -e
here=$(cd "$(dirname "$0")" && pwd)
mkdir -p "$here/bin"
gcc -shared -fPIC -O2 -o "$here/bin/ptyfix.so" "$here/ptyfix.c" -ldl
dotnet build "$here/../src/KennLinienSchreiber.vbproj" -nologo -v q
dotnet build "$here/KLS_M1Card/KLS_M1Card.vbproj" -nologo -v q
