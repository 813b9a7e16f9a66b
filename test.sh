#!/usr/bin/env bash
# Installs what the build and the tests need, builds the solution and runs all tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v xauth >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth >/dev/null
fi
bash stubs/Win32Native/build.sh
dotnet build Workshop.sln -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
mkdir -p out/runner
cp -r "$packages/xunit.runner.console/2.9.3/tools/net48/." out/runner/
export MONO_IOMAP=all
xvfb-run -a mono out/runner/xunit.console.exe \
  tests/*/bin/*.Tests.dll -noshadow -parallel none -xml out/tests.xml
