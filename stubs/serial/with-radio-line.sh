#!/usr/bin/env bash
# Stand-in for the radio's serial line: runs the given command with ./COM1 linked to one end of a
# pseudo-terminal pair (socat) and ./RADIO to the other, where a tester or test plays the office's
# radio. modemctl.c, built here and preloaded, lets Mono's SerialPort set DTR and RTS on it.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
lib="$here/obj/modemctl.so"
if [ ! -f "$lib" ] || [ "$here/modemctl.c" -nt "$lib" ]; then
  mkdir -p "$here/obj"
  cc -shared -fPIC -O2 -o "$lib" "$here/modemctl.c" -ldl
fi
socat pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=RADIO &
line=$!
trap 'kill $line 2>/dev/null || true' EXIT
for _ in $(seq 50); do [ -e COM1 ] && [ -e RADIO ] && break; sleep 0.1; done
LD_PRELOAD="$lib${LD_PRELOAD:+:$LD_PRELOAD}" "$@"
