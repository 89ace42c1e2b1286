#!/usr/bin/env bash
# Starts the stand-in servers, then the program. Each line given on standard input is scanned as a barcode.
set -eu
root=$(cd "$(dirname "$0")" && pwd)
export MONO_IOMAP=all LANG=en_AU.UTF-8 FONTCONFIG_FILE="$root/fonts.conf"
"$root/stubs/start-servers.sh"
cd "$root/003_RenveTec/src/bin/Debug"
exec mono RenveTec.exe
