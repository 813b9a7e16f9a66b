#!/usr/bin/env bash
# Builds libWin32Native.so, the stand-in for the Windows DLLs (see the top of each .c file), into
# bin/. Quick and idempotent: it compiles only when a source is newer than the library.
set -euo pipefail
cd "$(dirname "$0")"
lib=bin/libWin32Native.so
if [ -f "$lib" ] && [ -z "$(find . -maxdepth 1 \( -name '*.c' -o -name '*.h' \) -newer "$lib")" ]; then exit 0; fi
if ! command -v gcc >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq gcc libc6-dev >/dev/null
fi
mkdir -p bin
gcc -shared -fPIC -O2 -Wall -fvisibility=hidden -o "$lib.tmp" ./*.c -ldl
mv "$lib.tmp" "$lib"
