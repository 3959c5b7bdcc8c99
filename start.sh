#!/bin/sh
# Builds if needed and starts ObbeNor from the exe's folder, as a Windows host would.
set -e
here=$(cd "$(dirname "$0")" && pwd)
out="$here/src/bin/Debug/net48"
dotnet build "$here/src/ObbeNor.vbproj" -nologo -v q >/dev/null
export TEMP="${TEMP:-$HOME/.obbenor-temp}"
mkdir -p "$TEMP"
. "$here/stubs/env.sh"
cd "$out"
exec mono ObbeNor.exe "$@"
