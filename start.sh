#!/bin/sh
# Builds if needed and starts ObbeNor from the exe's folder, as a Windows host would.
set -e
here=$(cd "$(dirname "$0")" && pwd)
out="$here/src/bin/Debug/net48"
dotnet build "$here/src/ObbeNor.vbproj" -nologo -v q >/dev/null
[ "$here/stubs/libkernel32.so" -nt "$here/stubs/kernel32.c" ] || gcc -shared -fPIC -o "$here/stubs/libkernel32.so" "$here/stubs/kernel32.c"
export TEMP="${TEMP:-$HOME/.obbenor-temp}" MONO_IOMAP=all LD_PRELOAD="$here/stubs/libkernel32.so" LD_LIBRARY_PATH="$here/stubs" PATH="$here/stubs:$PATH"
export temp="$TEMP"
mkdir -p "$TEMP"
cd "$out"
exec mono ObbeNor.exe "$@"
