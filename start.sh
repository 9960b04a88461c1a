#!/bin/sh
# Starts DiskJanitor (arguments such as AUTO are passed on) with the stand-ins of stubs/ on the
# PATH and MONO_IOMAP=all; installs and builds first when that hasn't been done.
cd "$(dirname "$0")"
EXE=001_DiskJanitor/src/bin/Debug/net48/DiskJanitor.exe
if [ ! -f "$EXE" ] || ! command -v mono >/dev/null; then
    ./build.sh || exit 1
fi
export TEMP="${TEMP:-${TMPDIR:-/tmp}}"
PATH="$PWD/stubs:$PATH" MONO_IOMAP=all exec mono "$EXE" "$@"
