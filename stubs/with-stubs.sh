#!/usr/bin/env bash
# Runs a command with the stand-ins of stubs/ in place: the kernel32 stand-in (libkernel32.so,
# built here from kernel32.c) on the library path, and the unlock service stand-in (built by
# the solution) listening on 127.0.0.1, reached through http_proxy. Both settings are for this
# command alone; the stand-in server is stopped when it ends.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
port=${UNLOCK_SERVICE_PORT:-8731}
gcc -shared -fPIC -O2 -o "$here/libkernel32.so" "$here/kernel32.c"
mono "$here/UnlockService/bin/Debug/net48/UnlockService.exe" "$port" &
server=$!
trap 'kill $server 2>/dev/null || true' EXIT
for _ in $(seq 50); do
  (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break
  sleep 0.2
done
export LD_LIBRARY_PATH="$here${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export http_proxy="http://127.0.0.1:$port" MONO_IOMAP=all
"$@"
