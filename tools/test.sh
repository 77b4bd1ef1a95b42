#!/usr/bin/env bash
# Builds cspInstall and runs its tests on Mono, against the MariaDB of this machine, under Xvfb.
# -noreset: Xvfb resets when its last client leaves, and Mono's Windows Forms closes one connection
# before it opens the next, so a program started alone (the bootstrap's copy) could find no display.
set -e
. "$(dirname "$0")/setup.sh" xdotool
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" dotnet test "$ROOT/tests" "$@"
