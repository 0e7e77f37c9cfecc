#!/usr/bin/env bash
# Stand-in for the company's SQL Server database: a throwaway PostgreSQL on 127.0.0.1.
#   stubs/pgdb.sh start [file.sql ...]  starts it, creates the database fstranlist and loads
#                                       db/schema.sql, stubs/isnull.sql and the files named
#   stubs/pgdb.sh stop                  stops it and removes its folder
# The port is FSTRANLIST_PGPORT, 55432 by default.
set -eu
top=$(cd "$(dirname "$0")/.." && pwd)
port=${FSTRANLIST_PGPORT:-55432}
dir=/tmp/fstranlist-pg-$port
# PostgreSQL refuses to run as root: root runs it as the postgres user.
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
case "${1:-}" in
start)
    shift
    if [ "$(id -u)" = 0 ] && ! id postgres >/dev/null 2>&1; then useradd --system postgres; fi
    rm -rf "$dir" && mkdir -p "$dir"
    if [ "$(id -u)" = 0 ]; then chown postgres "$dir"; fi
    as_pg initdb -D "$dir/data" -U postgres --auth=trust >"$dir.initdb.log"
    as_pg pg_ctl -D "$dir/data" -l "$dir/server.log" -o "-h 127.0.0.1 -p $port -k $dir" -w start >/dev/null
    psql="psql -h 127.0.0.1 -p $port -U postgres -q -v ON_ERROR_STOP=1"
    $psql -d postgres -c "create database fstranlist"
    for f in "$top/db/schema.sql" "$top/stubs/isnull.sql" "$@"; do $psql -d fstranlist -f "$f"; done
    ;;
stop)
    as_pg pg_ctl -D "$dir/data" -m fast -w stop >/dev/null || true
    rm -rf "$dir" "$dir.initdb.log"
    ;;
*)
    echo "usage: $0 start [file.sql ...] | stop" >&2
    exit 2
    ;;
esac
