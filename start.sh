#!/usr/bin/env bash
# Starts one program of bin/ under Mono: ./start.sh AccessManager | clipcopy | clippaste
# Runs inside xvfb-run, with the openbox window manager, when no display is set; the device font
# Tahoma stands in through stubs/tahoma.conf.
cd "$(dirname "$0")/bin" || exit 1
export MONO_IOMAP=all
export FONTCONFIG_FILE="$PWD/../stubs/tahoma.conf"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 800x600x24" sh -c '(openbox >/dev/null 2>&1 &); exec mono "$0" "$@"' "$1.exe" "${@:2}"
fi
exec mono "$1.exe" "${@:2}"
