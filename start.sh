#!/usr/bin/env bash
# Builds if needed and starts the program under Mono.
set -euo pipefail
cd "$(dirname "$0")"
exe=src/bin/Debug/prjFanhe2SP.exe
[ -f "$exe" ] || dotnet build src/prjFanhe2SP.vbproj -nologo -v q
export MONO_IOMAP=all
cd "$(dirname "$exe")"
exec mono prjFanhe2SP.exe
