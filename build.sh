#!/usr/bin/env bash
# Builds the program, the stand-ins (stubs/) and the tests, then runs the tests under Mono.
# Needs a display for the windows: run it under xvfb-run (as .ci/run does) where there is none.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q stubs/TrxServer/TrxServer.vbproj
dotnet build -nologo -v q tests/TrxClient.Tests/TrxClient.Tests.vbproj
for out in src/bin/Debug/net48 tests/TrxClient.Tests/bin/Debug/net48; do
    gcc -shared -fPIC -O2 -o "$out/libtrxwinapi.so" stubs/WinApi/winapi.c -lX11
done
# The tests keep their settings in a folder of their own.
export USERPROFILE="$(mktemp -d)" MONO_IOMAP=all MONO_WINFORMS_XIM_STYLE=disabled
cd tests/TrxClient.Tests/bin/Debug/net48
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" TrxClient.Tests.dll -noshadow -parallel none "$@"
