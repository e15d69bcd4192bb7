#!/bin/sh
# Creates the PersonWork databases (SQLite files named *.mdb, see stubs/ADODB) next to this script:
#   PersonWork.mdb  from schema.sql + seed.sql              (setting MdbName)
#   Phone.mdb       from phone-schema.sql + phone-seed.sql  (setting PhoneMdbName)
# and the folders Backup, Output and Config that DEFAULT_W.ini names.
# An existing database is kept unless --force is given.
# Needs the sqlite3 command-line tool (Debian package sqlite3).
set -eu

usage() {
    echo "usage: $0 [--force]" >&2
    exit 2
}

force=0
for arg in "$@"; do
    case "$arg" in
        --force) force=1 ;;
        -h|--help) usage ;;
        *) echo "$0: unknown argument: $arg" >&2; usage ;;
    esac
done

dir=$(CDPATH= cd -- "$(dirname -- "$0")" && pwd)

if ! command -v sqlite3 >/dev/null 2>&1; then
    echo "$0: sqlite3 not found; install it first: apt-get install sqlite3" >&2
    exit 1
fi

# build NAME SCHEMA SEED: builds into a temporary file, then moves it into place.
build() {
    target="$dir/$1"
    if [ -e "$target" ] && [ "$force" -eq 0 ]; then
        echo "$1: exists, kept (use --force to recreate)"
        return 0
    fi
    tmp="$target.tmp.$$"
    rm -f "$tmp"
    if ! { echo "PRAGMA foreign_keys=OFF; BEGIN;"; cat "$dir/$2" "$dir/$3"; echo "COMMIT;"; } \
            | sqlite3 -bail "$tmp"; then
        rm -f "$tmp"
        echo "$0: failed to create $1" >&2
        exit 1
    fi
    mv -f "$tmp" "$target"
    echo "$1: created"
}

build PersonWork.mdb schema.sql seed.sql
build Phone.mdb phone-schema.sql phone-seed.sql

mkdir -p "$dir/Backup" "$dir/Output" "$dir/Config"
