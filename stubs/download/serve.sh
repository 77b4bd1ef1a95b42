# Stand-in for the vendor's download server, sourced by tools/setup.sh: Python's http.server on
# 127.0.0.1:8642 (the DOWN_URL setting) serves what cspInstall downloads: talneTro/clientInstall/ with
# the build's cspInstall.exe, DevComponents.DotNetBar2.dll and MySql.Data.dll and the two connector
# set-ups, and framework/ndp48-web.exe; set-ups and framework are placeholder files.
www="$ROOT/stubs/download/bin/www"
mkdir -p "$www/talneTro/clientInstall" "$www/framework"
for file in cspInstall.exe DevComponents.DotNetBar2.dll MySql.Data.dll; do
    ln -sf "$ROOT/src/bin/Debug/net48/$file" "$www/talneTro/clientInstall/$file"
done
for file in talneTro/clientInstall/mysql-connector-net-6.9.11.msi talneTro/clientInstall/MySqlOdbc3.51.12Setup.exe framework/ndp48-web.exe; do
    echo "placeholder" > "$www/$file"
done
pkill -f "http.server 8642" || true
(python3 -m http.server 8642 --bind 127.0.0.1 --directory "$www" >/dev/null 2>&1 &)
