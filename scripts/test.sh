#!/usr/bin/env bash
# Builds every project and runs the tests (starting MariaDB first).
set -eu
cd "$(dirname "$0")/.."
bash scripts/db.sh
export MONO_IOMAP=all FONTCONFIG_FILE="$PWD/scripts/fonts.conf"
xvfb-run -a dotnet test YA0209.slnx
