#!/usr/bin/env bash
# Starts one program of bin/ under Mono: ./start.sh AccessManager | clipcopy | clippaste
# Runs inside xvfb-run when no display is set.
cd "$(dirname "$0")/bin" || exit 1
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a mono "$1.exe" "${@:2}"; fi
exec mono "$1.exe" "${@:2}"
