#!/bin/bash
# Starts Tester (./run.sh), or builds everything and runs the tests (./run.sh test): under Mono,
# with the key database of stubs/fekeys.sql on this machine's MariaDB, and under Xvfb where there is no display.
set -e
cd "$(dirname "$0")"
service mariadb start >/dev/null
mysql < stubs/fekeys.sql
export MONO_IOMAP=all
X=
[ -n "$DISPLAY" ] || X="xvfb-run -a"
if [ "$1" = test ]; then
    dotnet build tests
    LD_LIBRARY_PATH="$PWD/tests/bin/Debug/net48" $X mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/Debug/net48/Tests.dll
else
    dotnet build src
    # <CommonDocuments>\DraroDex Systems\ADLClient\ under Mono; PN.dat is put there as an installer would, once.
    dir="/DraroDex Systems/ADLClient"
    mkdir -p "$dir"
    [ -e "$dir/PN.dat" ] || cp src/bin/Debug/net48/PN.dat "$dir/"
    cd src/bin/Debug/net48
    exec $X mono Tester.exe
fi
