#!/usr/bin/env bash
# Builds every project and runs the tests (starting MariaDB first).
set -eu
cd "$(dirname "$0")/.."
bash scripts/db.sh
export MONO_IOMAP=all
xvfb-run -a dotnet test YA0209.slnx
