#!/usr/bin/env bash
# Builds the program and the tests, and runs the tests under Mono (with Xvfb as the display).
set -uo pipefail
cd "$(dirname "$0")/.."
export LANG=de_DE.UTF-8 MONO_IOMAP=all
dotnet build tests/PrilaVel.Tests.vbproj -nologo -v q -clp:ErrorsOnly || exit 1
log=$(mktemp)
if [ -z "${DISPLAY:-}" ]; then
  Xvfb -displayfd 3 -screen 0 1280x1024x24 3>"$log" >/dev/null 2>&1 &
  xvfb=$!; trap 'kill $xvfb' EXIT
  while [ ! -s "$log" ]; do sleep 0.1; done
  export DISPLAY=:$(cat "$log")
fi
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
mono "$runner" tests/bin/Debug/net48/PrilaVel.Tests.dll -noshadow -parallel none | tee "$log"
rc=${PIPESTATUS[0]}
zeile=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$log" | tail -1)
read -r total fehler failed skipped <<<"$(echo "$zeile" | tr -cs '0-9' ' ')"
echo "$(( ${total:-0} - ${failed:-0} - ${skipped:-0} - ${fehler:-0} )) passed, $(( ${failed:-0} + ${fehler:-0} )) failed"
exit $rc
