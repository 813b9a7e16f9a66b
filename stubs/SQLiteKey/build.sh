#!/usr/bin/env bash
# Builds libSQLiteKey.so (see sqlitekey.c) into bin/, linked to Debian's libsqlite3 (kept as its dependency though
# it calls none of it). Quick and idempotent.
set -euo pipefail
cd "$(dirname "$0")"
lib=bin/libSQLiteKey.so
if [ -f "$lib" ] && [ ! sqlitekey.c -nt "$lib" ]; then exit 0; fi
if ! command -v gcc >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq gcc libc6-dev >/dev/null
fi
mkdir -p bin
gcc -shared -fPIC -O2 -Wall -o "$lib.tmp" sqlitekey.c -Wl,--no-as-needed -l:libsqlite3.so.0
mv "$lib.tmp" "$lib"
