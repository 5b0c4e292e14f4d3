#!/usr/bin/env bash
# Starts the word-processor stand-in with the add-in loaded, and the service stand-in it calls.
# Usage: bash stubs/start.sh [utterances file]   (on $DISPLAY, or under Xvfb when there is none)
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build src/WRepPro.vbproj -nologo -v q
dotnet build stubs/Service/Service.vbproj -nologo -v q
source stubs/env.sh
utterances=$(realpath "${1:-stubs/Service/utterances.txt}")
mono bin/service/RecogService.exe 5123 "$utterances" > >(grep -m1 listening > "$top/bin/service/ready"; cat) &
service=$!
trap 'kill $service 2>/dev/null' EXIT
until [ -s bin/service/ready ]; do sleep 0.2; done
rm bin/service/ready
cd bin
if [ -n "${DISPLAY:-}" ]; then mono WordHost.exe; else xvfb-run -a mono WordHost.exe; fi
