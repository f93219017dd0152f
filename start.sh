#!/usr/bin/env bash
# Builds and starts the program here: the TV database stand-in on 127.0.0.1:8931, the stand-in
# opener on PATH, and the program under Mono, in a virtual display unless DISPLAY is set.
set -e
cd "$(dirname "$0")"
dotnet build src/SO2017v01.vbproj -nologo -v q
dotnet build stubs/TvdbServer -nologo -v q
mono stubs/TvdbServer/bin/Debug/net48/TvdbServer.exe 8931 &
trap 'kill $!' EXIT
export TVDB_API_URL=http://127.0.0.1:8931 TVDB_BANNER_URL=http://127.0.0.1:8931/banners/
export PATH="$PWD/stubs:$PATH" MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono src/bin/Debug/net48/SO2017v01.exe
else
  xvfb-run -a mono src/bin/Debug/net48/SO2017v01.exe
fi
