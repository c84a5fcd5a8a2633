#!/usr/bin/env bash
# Builds the whole solution, then runs every test library under Mono with the xunit console
# runner. With no display set it runs inside xvfb-run, with the openbox window manager so that
# windows get activated as on the device. Ends with "N passed, N failed".
set -u
cd "$(dirname "$0")"
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-screen 0 800x600x24" env TESTS_XVFB=1 ./run-tests.sh "$@"; fi
if [ -n "${TESTS_XVFB:-}" ]; then openbox >/dev/null 2>&1 & sleep 1; fi
dotnet build AccessManager.slnx -nologo -v q || exit 1
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all FONTCONFIG_FILE="$PWD/stubs/tahoma.conf"
passed=0; failed=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  xml="$(mktemp)"
  timeout 900 mono "$runner" "$dll" -noshadow -parallel none -xml "$xml"
  p=$(grep -o 'result="Pass"' "$xml" | wc -l); f=$(grep -o 'result="Fail"' "$xml" | wc -l)
  [ -s "$xml" ] || f=$((f + 1))
  passed=$((passed + p)); failed=$((failed + f)); rm -f "$xml"
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
