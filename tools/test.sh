#!/usr/bin/env bash
# Builds cspInstall and runs its tests on Mono, against the MariaDB of this machine, under Xvfb.
set -e
. "$(dirname "$0")/setup.sh" xdotool
xvfb-run -a -s "$XVFB_ARGS" dotnet test "$ROOT/tests" "$@"
