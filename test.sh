#!/bin/sh
# Installs what is missing, builds, and runs all tests headless. Arguments go to nunit3-console.
set -e
cd "$(dirname "$0")"
./build.sh
PACKAGES=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
RUNNER="$PACKAGES/nunit.consolerunner/3.16.3/tools/nunit3-console.exe"

# The tests' settings, registry, scheduled tasks and mail stay in a folder of their own. A real
# SMTP server on this machine (Python's smtpd) takes the mail and writes it to mail.txt there.
WORK=$(mktemp -d)
/usr/bin/python3 -u -W ignore -m smtpd -n -c DebuggingServer 127.0.0.1:25 > "$WORK/mail.txt" &
SMTP=$!
trap 'kill $SMTP; rm -rf "$WORK"' EXIT
sleep 1
HOME="$WORK" MONO_REGISTRY_PATH="$WORK/registry" MONO_IOMAP=all TEST_MAILLOG="$WORK/mail.txt" \
PATH="$PWD/stubs:$PATH" xvfb-run -a mono "$RUNNER" --noresult --agents=1 --work="$WORK" "$@" \
    001_DiskJanitor/Tests/bin/Debug/net48/DiskJanitor.Tests.dll \
    002_Ralvovex/Tests/bin/Debug/net48/Ralvovex.Tests.dll
