#!/usr/bin/env bash
# Stand-in for the radio's serial line and the two display lines: runs the given command with
# ./COM1 linked to one end of a pseudo-terminal pair (socat) and ./RADIO to the other, where a
# tester or test plays the office's radio, and likewise ./COM2 with ./LED (the XLR12 display) and
# ./COM3 with ./RD40. modemctl.c, built here and preloaded, lets Mono's SerialPort set DTR and RTS
# on them. The Windows shell's stand-in (stubs/shell) goes on the PATH.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
lib="$here/obj/modemctl.so"
if [ ! -f "$lib" ] || [ "$here/modemctl.c" -nt "$lib" ]; then
  mkdir -p "$here/obj"
  cc -shared -fPIC -O2 -o "$lib" "$here/modemctl.c" -ldl
fi
lines=()
for pair in COM1:RADIO COM2:LED COM3:RD40; do
  socat pty,raw,echo=0,link=${pair%:*} pty,raw,echo=0,link=${pair#*:} &
  lines+=($!)
done
trap 'kill ${lines[*]} 2>/dev/null || true' EXIT
for _ in $(seq 50); do [ -e COM1 ] && [ -e RADIO ] && [ -e COM3 ] && [ -e RD40 ] && [ -e COM2 ] && [ -e LED ] && break; sleep 0.1; done
PATH="$here/../shell:$PATH" LD_PRELOAD="$lib${LD_PRELOAD:+:$LD_PRELOAD}" "$@"
