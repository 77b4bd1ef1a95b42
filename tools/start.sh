#!/usr/bin/env bash
# Starts cspInstall on Mono with its stand-ins, on the user's display (Xvfb where there is none).
#   bash tools/start.sh [FOLDER] [ARGUMENT]
# runs the build's cspInstall.exe, or FOLDER/cspInstall.exe when a folder is given (e.g. `autoinstall`).
set -e
. "$(dirname "$0")/setup.sh" fonts-nanum
dotnet build "$ROOT/src" -nologo -v q
dir="$ROOT/src/bin/Debug/net48"
if [ -d "${1:-}" ]; then dir=$(cd "$1" && pwd); shift; fi
cd "$dir"
if [ -z "${DISPLAY:-}" ]; then
    # An Xvfb that outlives this run, as the bootstrap starts its copy and ends.
    read -r n < <(Xvfb -displayfd 1 $XVFB_ARGS 2>/dev/null &)
    export DISPLAY=":$n"
fi
exec mono cspInstall.exe "$@"
