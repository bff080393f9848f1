#!/usr/bin/env bash
# Builds src/, stubs/, example/ and tests/, then runs the tests under Mono and Xvfb
# (arguments go to the xunit runner, e.g. -class ConnectTests).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/NETCommEz200.Tests.vbproj -c Release -nologo -v q -clp:ErrorsOnly
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
status=0
xvfb-run -a mono "$runner" tests/bin/Release/net48/NETCommEz200.Tests.dll -parallel none -noshadow -xml tests/bin/results.xml "$@" || status=$?
grep -o '<assembly [^>]*>' tests/bin/results.xml | sed -E 's/.* passed="([0-9]+)" failed="([0-9]+)" skipped="([0-9]+)".*/\1 passed, \2 failed, \3 skipped/'
exit $status
