#!/usr/bin/env bash
# Builds the program and its tests, starts MariaDB and the SQL Server stand-in when they are not
# running, and runs the tests under Mono in Xvfb, one at a time.
set -euo pipefail
cd "$(dirname "$0")"
bash stubs/SqlServer/start.sh erptest
dotnet build tests -v q
cd tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" POUPDTPORIXVOTIA.Tests.dll -parallel none
