#!/usr/bin/env bash
# Starts LogicLoader joined to the terminal stand-in: a socat pseudo-terminal pair is the serial
# cable, COM1 in the program's folder is one end, the stand-in (stubs/Terminale) holds the other.
# The stand-in writes its flash memory as S-records to $MEMORIA (default: memoria.s37 beside
# the program). Everything started here ends when LogicLoader closes.
set -eu
radice=$(cd "$(dirname "$0")/.." && pwd)
prog="$radice/src/bin/Debug/net48"
term="$radice/stubs/Terminale/bin/Debug/net48"
shim="$radice/stubs/seriale/bin/lineemodem.so"
memoria=${MEMORIA:-$prog/memoria.s37}

dotnet build "$radice/src" -nologo -v q
dotnet build "$radice/stubs/Terminale" -nologo -v q
mkdir -p "$(dirname "$shim")"
gcc -shared -fPIC -o "$shim" "$radice/stubs/seriale/lineemodem.c" -ldl

export LANG=en_US.ISO-8859-1 LD_PRELOAD="$shim"
socat pty,raw,echo=0,link="$prog/COM1" pty,raw,echo=0,link="$prog/TERMINALE" &
socat_pid=$!
term_pid=
trap 'kill $term_pid $socat_pid 2>/dev/null' EXIT
while [ ! -e "$prog/TERMINALE" ]; do sleep 0.1; done
mono "$term/Terminale.exe" "$prog/TERMINALE" "$memoria" &
term_pid=$!

cd "$prog"
if [ -n "${DISPLAY:-}" ]; then mono LogicLoader.exe; else xvfb-run -a mono LogicLoader.exe; fi
