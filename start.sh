#!/usr/bin/env bash
# Builds and starts one of the five programs under Mono, e.g. ./start.sh 001_fcMirror.
# FCSRASAPI_STATE defaults to the sample board state; an Xvfb display is used where none is set.
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
dotnet build "$top/$1/src" -nologo -v q >/dev/null
exe=$(ls "$top/$1"/src/bin/Debug/net48/*.exe)
# The programs change to their own folder at start, so the driver stand-in is given full paths.
export FCSRASAPI_STATE=$(realpath -m "${FCSRASAPI_STATE:-$top/stubs/FcSrasapiP/sample-state.txt}")
[ -z "${FCSRASAPI_LOG:-}" ] || export FCSRASAPI_LOG=$(realpath -m "$FCSRASAPI_LOG")
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe"; else exec xvfb-run -a mono "$exe"; fi
