#!/usr/bin/env bash
# Builds everything and runs the tests under Xvfb; prints "N passed, N failed".
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -nologo -v q
source stubs/env.sh
cd bin && exec xvfb-run -a mono Tests.exe "$@"
