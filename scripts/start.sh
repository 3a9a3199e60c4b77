#!/usr/bin/env bash
# Starts the program: MariaDB first (if it isn't running), then YA0209.exe on Mono
# (xvfb-run when there is no display).
set -eu
cd "$(dirname "$0")/.."
bash scripts/db.sh --keep
dotnet build src/YA0209.vbproj -v q -nologo
export MONO_IOMAP=all FONTCONFIG_FILE="$PWD/scripts/fonts.conf"
cd src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then exec mono YA0209.exe; else exec xvfb-run -a mono YA0209.exe; fi
