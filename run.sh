#!/usr/bin/env bash
# ./run.sh test   builds the tests and runs them on the database stand-in, which it starts and stops.
# ./run.sh start  builds the menu stand-in and opens the screen on the sample company; the database
#                 stand-in is stopped when the window closes.
set -eu
cd "$(dirname "$0")"
export MONO_IOMAP=all
nuget=$(dotnet nuget locals global-packages --list | sed 's/^[^:]*: *//')
# Runs a command on the display, or on an Xvfb of its own where there is none.
x() {
    if [ -n "${DISPLAY:-}" ]; then "$@"; return; fi
    local num; num=$(mktemp)
    Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>"$num" 2>/dev/null &
    local xpid=$!
    while [ ! -s "$num" ]; do kill -0 $xpid || return 1; sleep 0.1; done
    local rc=0
    DISPLAY=:$(cat "$num") "$@" || rc=$?
    kill $xpid; rm -f "$num"
    return $rc
}
case "${1:-}" in
test)
    dotnet build tests -c Release -nologo -v q
    bash stubs/pgdb.sh start
    trap 'bash stubs/pgdb.sh stop' EXIT
    x mono "$nuget/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/Release/net48/FSTRANLIST.Tests.dll -parallel none
    ;;
start)
    dotnet build stubs/Menu -c Release -nologo -v q
    bash stubs/pgdb.sh start stubs/sample.sql
    trap 'bash stubs/pgdb.sh stop' EXIT
    x mono stubs/Menu/bin/Release/net48/Menu.exe
    ;;
*)
    echo "usage: $0 test | start" >&2
    exit 2
    ;;
esac
