#!/usr/bin/env bash
# Builds the program and starts it under Mono; without a display it runs inside Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build LanteVo/LanteVo.vbproj -nologo -clp:ErrorsOnly
cd bin
export MONO_IOMAP=all
# Without a locale Mono formats amounts and dates in the invariant culture.
export LANG="${LANG:-en_US.UTF-8}"
if [ -n "${DISPLAY:-}" ]; then exec mono LanteVo.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono LanteVo.exe "$@"
