#!/usr/bin/env bash
# Builds the program, the service stand-in and the tests, then runs the tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/prjFanhe2SP.Tests.vbproj -nologo -v q
runner="$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# Mono's file dialogs keep their last folder under $HOME/.mono; one since removed (an earlier clone's)
# leaves the save dialog open after Save, so each run starts from a home of its own.
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH" HOME="$(mktemp -d)"
cd tests/bin/Debug/net48
run() { mono "$runner" prjFanhe2SP.Tests.dll -parallel none -noshadow "$@"; }
if [ -n "${DISPLAY:-}" ]; then run "$@"; else xvfb-run -a -s "-screen 0 1024x768x24" bash -c "$(declare -f run); runner='$runner'; run $*"; fi
