#!/bin/sh
# Builds the program and its tests, then runs the tests under Xvfb.
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/tests/ObbeNor.Tests.vbproj" -nologo -v q
gcc -shared -fPIC -o "$here/stubs/libkernel32.so" "$here/stubs/kernel32.c"
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
export TEMP="$(mktemp -d)" MONO_IOMAP=all LD_PRELOAD="$here/stubs/libkernel32.so" LD_LIBRARY_PATH="$here/stubs" PATH="$here/stubs:$PATH"
export temp="$TEMP"
xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" "$here/tests/bin/Debug/net48/ObbeNor.Tests.dll"
