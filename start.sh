#!/usr/bin/env bash
# Builds (incrementally), starts the service stand-in (stubs/ServiceStub) in the background on port
# SERVICE_PORT (default 18080), runs the program under Mono with http_proxy pointed at it, in the
# service's time zone (UTC+8, as the program assumes), and stops the stand-in when the program ends.
set -euo pipefail
cd "$(dirname "$0")"
port="${SERVICE_PORT:-18080}"
exe=src/bin/Debug/prjFanhe2SP.exe
stub=stubs/ServiceStub/bin/Debug/ServiceStub.exe
dotnet build src/prjFanhe2SP.vbproj -nologo -v q
dotnet build stubs/ServiceStub/ServiceStub.vbproj -nologo -v q
mono "$stub" "$port" &
stub_pid=$!
trap 'kill $stub_pid 2>/dev/null || true' EXIT
sleep 1
export MONO_IOMAP=all http_proxy="http://127.0.0.1:$port" PATH="$PWD/stubs:$PATH"
cd "$(dirname "$exe")"
TZ=Asia/Shanghai mono prjFanhe2SP.exe
