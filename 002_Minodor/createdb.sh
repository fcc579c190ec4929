#!/bin/bash
# Creates the program's own Firebird 3 database (Minodor.FDB) with Debian's isql-fb and runs
# src/Datenbank/Minodor.sql in it, with the user and password the program connects with.
#
# Embedded (default, no server needed):
#   createdb.sh [-f] [TARGET.FDB]
#     TARGET  default $MINODOR_FDB, else $MINODOR_DATADIR/Datenbank/Minodor.FDB
#             ($MINODOR_DATADIR default /usr/share/Allerex/bin: CommonApplicationData under Mono,
#             "Allerex", the name of the folder holding Minodor.exe)
# Server (the local server must run: service firebird3.0 start):
#   createdb.sh -s [-f] [-n ALIAS] [-i DATADIR] [TARGET.FDB]
#     TARGET  default /var/lib/firebird/3.0/data/Minodor.FDB (the server runs as user firebird)
#     -n      alias written to databases.conf (default Minodor, the program's DATABASEALIAS default)
#     -i      write DATADIR/Datenbank/Minodor.INI (FBSERVER=localhost, DATABASEALIAS, PORT=3050)
#     The SYSDBA password of the server is set to the program's one (also in SYSDBA.password).
# -f  replace an existing database file.
# Default character set UTF8: the program connects with charset NONE, which the client encodes
# as UTF-8 under Mono, so the column sizes of Minodor.sql count characters.
set -euo pipefail

FB_USER=SYSDBA
FB_PASS=masterkey
FB_ETC=/etc/firebird/3.0
DBCONF=$FB_ETC/databases.conf
SQL=${MINODOR_SQL:-$(cd "$(dirname "$0")" && pwd)/src/Datenbank/Minodor.sql}
DATADIR=${MINODOR_DATADIR:-/usr/share/Allerex/bin}

mode=embedded force=0 alias=Minodor inidir=""
while getopts "sfn:i:h" opt; do
    case $opt in
        s) mode=server ;;
        f) force=1 ;;
        n) alias=$OPTARG ;;
        i) inidir=$OPTARG ;;
        *) sed -n '2,/^set /{/^set /!p}' "$0"; exit 2 ;;
    esac
done
shift $((OPTIND - 1))

die() { echo "createdb.sh: $*" >&2; exit 1; }

command -v isql-fb >/dev/null || die "isql-fb not found (apt-get install firebird3.0-utils)"
[ -f "$SQL" ] || die "schema script not found: $SQL"

if [ "$mode" = server ]; then
    target=${1:-/var/lib/firebird/3.0/data/Minodor.FDB}
else
    target=${1:-${MINODOR_FDB:-$DATADIR/Datenbank/Minodor.FDB}}
fi
case $target in /*) ;; *) target=$PWD/$target ;; esac

# Adds "NAME = PATH" to databases.conf, replacing an earlier line for NAME.
register_alias() {
    local name=$1 path=$2 tmp
    [ -w "$DBCONF" ] || die "cannot write $DBCONF (run as root)"
    tmp=$(mktemp)
    ALIAS="$name" awk '{ k = $0; sub(/[ \t]*=.*/, "", k); if (k != ENVIRON["ALIAS"]) print }' "$DBCONF" > "$tmp"
    printf '%s = %s\n' "$name" "$path" >> "$tmp"
    # The server rereads the file when its mtime (whole seconds) changes.
    while [ "$(stat -c %Y "$DBCONF")" -ge "$(date +%s)" ]; do sleep 0.2; done
    cat "$tmp" > "$DBCONF"
    rm -f "$tmp"
    echo "alias: $name = $path ($DBCONF)"
}

# isql-fb, stopping at the first error.
isql() { isql-fb -q -b "$@"; }

if [ -e "$target" ]; then
    [ $force = 1 ] || die "$target exists (use -f to replace it)"
fi

if [ "$mode" = embedded ]; then
    mkdir -p "$(dirname "$target")"
    rm -f "$target"
    isql -user "$FB_USER" -password "$FB_PASS" <<EOF
CREATE DATABASE '$target' USER '$FB_USER' PASSWORD '$FB_PASS' PAGE_SIZE 16384 DEFAULT CHARACTER SET UTF8;
EOF
    isql -user "$FB_USER" -password "$FB_PASS" -i "$SQL" "$target"
    echo "created (embedded): $target"
else
    dir=$(dirname "$target")
    mkdir -p "$dir"
    # The server process (user firebird) creates and opens the file.
    if id firebird >/dev/null 2>&1 && [ "$(stat -c %U "$dir")" != firebird ]; then
        chgrp firebird "$dir" && chmod g+rwx "$dir"
    fi
    # The program's password first, then the one the package put in SYSDBA.password.
    pkgpass=$(sed -n 's/^ISC_PASSWORD="\{0,1\}\([^"]*\)"\{0,1\}$/\1/p' "$FB_ETC/SYSDBA.password" 2>/dev/null || true)
    pass=""
    for p in "$FB_PASS" $pkgpass; do
        if [ -e "$target" ]; then
            echo "DROP DATABASE;" | isql -user "$FB_USER" -password "$p" "localhost:$target" 2>/dev/null || continue
        fi
        if echo "CREATE DATABASE 'localhost:$target' USER '$FB_USER' PASSWORD '$p' PAGE_SIZE 16384 DEFAULT CHARACTER SET UTF8;" \
            | isql 2>/dev/null; then
            pass=$p
            break
        fi
    done
    [ -n "$pass" ] || die "cannot create localhost:$target (server running? service firebird3.0 start; SYSDBA password?)"
    isql -user "$FB_USER" -password "$pass" -i "$SQL" "localhost:$target"
    if [ "$pass" != "$FB_PASS" ]; then
        echo "ALTER USER $FB_USER PASSWORD '$FB_PASS'; COMMIT;" | isql -user "$FB_USER" -password "$pass" "localhost:$target"
        if [ -w "$FB_ETC/SYSDBA.password" ]; then
            sed -i "s/^ISC_PASSWORD=.*/ISC_PASSWORD=\"$FB_PASS\"/" "$FB_ETC/SYSDBA.password"
        fi
        echo "SYSDBA password of the server set to the program's one"
    fi
    register_alias "$alias" "$target"
    echo "quit;" | isql -user "$FB_USER" -password "$FB_PASS" "localhost:$alias" \
        || die "cannot open localhost:$alias"
    echo "created (server): $target, open as localhost:$alias"
    if [ -n "$inidir" ]; then
        mkdir -p "$inidir/Datenbank"
        printf '[DATABASE]\r\nFBSERVER=localhost\r\nDATABASEALIAS=%s\r\nPORT=3050\r\n' "$alias" \
            > "$inidir/Datenbank/Minodor.INI"
        echo "ini: $inidir/Datenbank/Minodor.INI"
    fi
fi
