#!/usr/bin/env bash
# Builds the page, serves it as start.sh does on its own port without the stand-in data, and runs the tests against it.
set -euo pipefail
cd "$(dirname "$0")"
export PORT=${TEST_PORT:-8181} SEED=no
trap './start.sh stop' EXIT
./start.sh
SITE_URL=http://127.0.0.1:$PORT/ dotnet test tests/Tests.vbproj
