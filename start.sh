#!/usr/bin/env bash
# Starts Minodor under Xvfb with the stand-ins from stubs/ (run as root: it writes Mono's machine
# registry, /usr/share/Allerex and, for the server mode, Firebird's databases.conf).
#   MINODOR_ERP_DATA   data file of the ERP stand-in (default stubs/ERP/erpdata.xml)
#   MINODOR_HTTP_HOST  origin (http://host:port) that the Chilkat stand-in sends the program's
#                      HTTP requests to instead of the hosts the code names (update check etc.)
#   MINODOR_FBSERVER=1 server mode: starts Debian's Firebird server and writes Minodor.INI
# Arguments are handed to the program (/auto, /noauto, /maxprot, /dbsync, /noshutdown, /?).
cd "$(dirname "$0")"
export MONO_IOMAP=all LANG=de_DE.UTF-8
export MINODOR_ERP_DATA=${MINODOR_ERP_DATA:-$PWD/stubs/ERP/erpdata.xml}
[ -f bin/Minodor.exe ] || dotnet build -nologo -v q 002_Minodor/src/Minodor.vbproj || exit 1
sh stubs/ERP/install.sh "$PWD/bin/WelbeVex.dll" >/dev/null || exit 1
datadir=/usr/share/Allerex/bin
if [ "${MINODOR_FBSERVER:-}" = 1 ]; then
    pgrep -x fbguard >/dev/null || service firebird3.0 start >/dev/null
    if [ -f /var/lib/firebird/3.0/data/Minodor.FDB ]; then
        printf '[DATABASE]\r\nFBSERVER=localhost\r\nDATABASEALIAS=Minodor\r\nPORT=3050\r\n' > "$datadir/Datenbank/Minodor.INI"
    else
        bash 002_Minodor/createdb.sh -s -i "$datadir" /var/lib/firebird/3.0/data/Minodor.FDB || exit 1
    fi
else
    rm -f "$datadir/Datenbank/Minodor.INI"
    [ -f "$datadir/Datenbank/Minodor.FDB" ] || bash 002_Minodor/createdb.sh "$datadir/Datenbank/Minodor.FDB" || exit 1
fi
mkdir -p "$datadir/XSD" && cp 002_Minodor/src/XSD/instat6.2.xsd "$datadir/XSD/"
if [ -z "${DISPLAY:-}" ]; then
    Xvfb :77 -screen 0 1920x1200x24 >/dev/null 2>&1 &
    export DISPLAY=:77
    sleep 1
fi
exec mono bin/Minodor.exe "$@"
