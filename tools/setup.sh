# Sourced by tools/test.sh and tools/start.sh: installs and starts what cspInstall needs on this
# Debian machine (Mono, MariaDB, Xvfb), loads src/cpm.sql with the user that src/app.config names,
# builds the kernel32 ini stand-in (stubs/kernel32), loaded through LD_PRELOAD, and records .NET 4.8
# in Mono's registry.
ROOT=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
missing=""
for pkg in mono-complete mariadb-server xvfb xauth gcc "$@"; do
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
# Assemblies that the build adds beside cspInstall.exe (e.g. System.Resources.Extensions for its resx)
# for a copy of the program that holds only the files it downloads.
export MONO_PATH="$ROOT/src/bin/Debug/net48${MONO_PATH:+:$MONO_PATH}"

# What every machine that runs this .NET 4.8 program holds: the framework's release in the registry.
reg="/etc/mono/registry/LocalMachine/software/microsoft/net framework setup/ndp/v4/full"
mkdir -p "$reg"
echo '<values><value name="Release" type="int">528040</value></values>' > "$reg/values.xml"

# Xvfb resets when its last client leaves, and Mono's Windows Forms closes one connection before it
# opens the next, so a program started alone (the bootstrap's copy) could find no display: -noreset.
XVFB_ARGS="-screen 0 1280x1024x24 -noreset"

. "$ROOT/stubs/download/serve.sh"
