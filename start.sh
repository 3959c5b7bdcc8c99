#!/bin/sh
# Builds if needed and starts ObbeNor from the exe's folder, as a Windows host would.
set -e
here=$(cd "$(dirname "$0")" && pwd)
out="$here/src/bin/Debug/net48"
[ -f "$out/ObbeNor.exe" ] || dotnet build "$here/src/ObbeNor.vbproj" >/dev/null
export TEMP="${TEMP:-$HOME/.obbenor-temp}" MONO_IOMAP=all
export temp="$TEMP"
mkdir -p "$TEMP"
cd "$out"
exec mono ObbeNor.exe "$@"
