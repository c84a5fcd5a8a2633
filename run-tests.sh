#!/usr/bin/env bash
# Builds the whole solution, then runs every test library under Mono with the xunit console
# runner, inside xvfb-run when no display is set. Ends with "N passed, N failed".
set -u
cd "$(dirname "$0")"
dotnet build AccessManager.slnx -nologo -v q || exit 1
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
x=""; [ -z "${DISPLAY:-}" ] && x="xvfb-run -a"
passed=0; failed=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  xml="$(mktemp)"
  $x mono "$runner" "$dll" -noshadow -parallel none -xml "$xml"
  p=$(grep -o 'result="Pass"' "$xml" | wc -l); f=$(grep -o 'result="Fail"' "$xml" | wc -l)
  [ -s "$xml" ] || f=$((f + 1))
  passed=$((passed + p)); failed=$((failed + f)); rm -f "$xml"
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
