#!/usr/bin/env bash
# ./run.sh test   builds the tests and runs them on the database stand-in, which it starts and stops.
# ./run.sh start  builds the menu stand-in and opens the screen on the sample company; the database
#                 stand-in is stopped when the window closes.
set -eu
cd "$(dirname "$0")"
export MONO_IOMAP=all
nuget=$(dotnet nuget locals global-packages --list | sed 's/^[^:]*: *//')
x() { if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a "$@"; fi; }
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
