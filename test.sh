#!/usr/bin/env bash
# Builds the five programs with their tests and runs every test under Mono, on an Xvfb display
# where none is set. Each test assembly runs in its own process: 002 and 004 are both ElteLin.
set -uo pipefail
cd "$(dirname "$0")"
[ -n "${DISPLAY:-}" ] || exec xvfb-run -a bash "$0" "$@"
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
status=0
for proj in */tests/*.??proj; do
  dotnet build "$proj" -nologo -v q || exit 1
done
for proj in */tests/*.??proj; do
  name=$(basename "${proj%.*}")
  mono "$runner" "$(dirname "$proj")/bin/Debug/net48/$name.dll" -parallel none -noshadow || status=1
done
exit $status
