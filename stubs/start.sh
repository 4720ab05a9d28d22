#!/usr/bin/env bash
# Builds KennLinienSchreiber and the KLS_M1 card stand-in, starts the stand-in with the part
# given (none, diode, npn, pnp, njfet, pjfet, nmos, pmos and name=value parameters) and the
# program under Mono on the current display. Type another part on this terminal to change the
# part in the socket; "quit" ends both.
# Usage: stubs/start.sh [part [name=value ...]]
set -e
here=$(cd "$(dirname "$0")" && pwd)
root=$(dirname "$here")
"$here/build.sh"
app="$root/src/bin/Debug/net48"
cd "$app"
LD_PRELOAD="$here/bin/ptyfix.so" MONO_IOMAP=all mono KennLinienSchreiber.exe &
pid=$!
trap 'kill $pid 2>/dev/null || true' EXIT
mono "$here/KLS_M1Card/bin/Debug/net48/KLS_M1Card.exe" --dir="$app" "${@:-none}"
