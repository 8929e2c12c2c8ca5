#!/usr/bin/env bash
# Builds the program and its tests, starts MariaDB and the SQL Server stand-in when they are not
# running, and runs the tests under Mono in Xvfb, one at a time.
set -euo pipefail
cd "$(dirname "$0")"
bash stubs/SqlServer/start.sh erptest
dotnet build tests -v q
cd tests/bin/Debug/net48
# Xvfb picks a free display and writes its number once it takes connections; no signal handshake.
exec 3< <(Xvfb -displayfd 1 -nolisten tcp -screen 0 640x480x8 2>/dev/null)
xvfb=$!
trap 'kill $xvfb' EXIT
read -r display <&3
DISPLAY=:$display MONO_IOMAP=all mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" POUPDTPORIXVOTIA.Tests.dll -parallel none
