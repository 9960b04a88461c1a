#!/bin/sh
# Installs what is missing (Mono, Xvfb, gcc, an SMTP server; needs root) and builds everything.
set -e
cd "$(dirname "$0")"
NEED=""
for PKG in mono-complete xvfb xauth python3 gcc; do
    dpkg -s "$PKG" >/dev/null 2>&1 || NEED="$NEED $PKG"
done
if [ -n "$NEED" ]; then
    apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $NEED
fi
dotnet build DiskJanitor.slnx
