#!/usr/bin/env bash
# Builds and starts RalroMex under Mono (under Xvfb when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build 004_RalroMex/src/RalroMex.vbproj -c Release -nologo -v q
export MONO_IOMAP=all
cd 004_RalroMex/src/bin/Release/net48
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" mono RalroMex.exe "$@"; fi
exec mono RalroMex.exe "$@"
