#!/usr/bin/env bash
# Starts the stand-in station server and the program (build first: ./build.sh).
cd "$(dirname "$0")"
# MONO_WINFORMS_XIM_STYLE: without an input method the keys reach the MDI children.
export USERPROFILE="${USERPROFILE:-$HOME}" MONO_IOMAP=all MONO_WINFORMS_XIM_STYLE=disabled
if [ -z "$DISPLAY" ]; then
    Xvfb :42 -screen 0 1280x1024x24 & export DISPLAY=:42; sleep 1
fi
(cd stubs/TrxServer/bin/Debug/net48 && exec mono TrxServer.exe) & server=$!
trap 'kill $server 2>/dev/null' EXIT
cd src/bin/Debug/net48 && mono TrxClient.exe
