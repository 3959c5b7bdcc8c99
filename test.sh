#!/bin/sh
# Builds the program and its tests, then runs the tests under Xvfb.
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/tests/ObbeNor.Tests.vbproj" -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
export TEMP="$(mktemp -d)"
. "$here/stubs/env.sh"
xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" "$here/tests/bin/Debug/net48/ObbeNor.Tests.dll"
