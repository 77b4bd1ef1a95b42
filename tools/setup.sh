# Sourced by tools/test.sh and tools/start.sh: installs and starts what cspInstall needs on this
# Debian machine (Mono, MariaDB, Xvfb), loads src/cpm.sql with the user that src/app.config names,
# and builds the kernel32 ini stand-in (stubs/kernel32), loaded through LD_PRELOAD.
ROOT=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
missing=""
for pkg in mono-complete mariadb-server xvfb gcc "$@"; do
    dpkg -s "$pkg" >/dev/null 2>&1 || missing="$missing $pkg"
done
if [ -n "$missing" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi

mariadb-admin ping --silent 2>/dev/null || service mariadb start >/dev/null
mariadb < "$ROOT/src/cpm.sql"
mariadb -e "CREATE USER IF NOT EXISTS 'eclick'@'localhost' IDENTIFIED BY 'eclick1234';
            GRANT ALL ON cpm.* TO 'eclick'@'localhost';"

mkdir -p "$ROOT/stubs/kernel32/bin"
gcc -shared -fPIC -O2 -o "$ROOT/stubs/kernel32/bin/libkernel32ini.so" "$ROOT/stubs/kernel32/inifile.c"
export LD_PRELOAD="$ROOT/stubs/kernel32/bin/libkernel32ini.so${LD_PRELOAD:+:$LD_PRELOAD}"
export MONO_IOMAP=all
