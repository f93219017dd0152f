#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono in a virtual display.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/SO2017v01.Tests -nologo -v q
out=tests/SO2017v01.Tests/bin/Debug/net48
PATH="$PWD/stubs:$PATH" MONO_IOMAP=all xvfb-run -a mono "$out/xunit.console.exe" "$out/SO2017v01.Tests.dll" -noappdomain -parallel none
