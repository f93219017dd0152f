#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono in a virtual display.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/SO2017v01.Tests -nologo -v q
out=tests/SO2017v01.Tests/bin/Debug/net48
# The tests start the TV database stand-in on this address, and the program reads it from there.
export TVDB_API_URL=http://127.0.0.1:8932 TVDB_BANNER_URL=http://127.0.0.1:8932/banners/
# LANG=C: as on a machine whose code page is not UTF-8; the program must not rest on it.
LANG=C PATH="$PWD/stubs:$PATH" MONO_IOMAP=all xvfb-run -a mono --debug "$out/xunit.console.exe" "$out/SO2017v01.Tests.dll" -noappdomain -parallel none
