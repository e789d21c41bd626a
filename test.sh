#!/usr/bin/env bash
# Builds everything, starts the stand-in server for this run and runs all tests.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build B1Rate.slnx
python3 stubs/server/standin_server.py 18080 2>/dev/null &
server=$!
trap 'kill $server 2>/dev/null || true' EXIT
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/18080) 2>/dev/null && break; sleep 0.2; done
export MONO_IOMAP=all
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  B1RateDLL/tests/bin/Debug/net48/B1RateDLL.Tests.dll B1Rate/tests/bin/Debug/net48/B1Rate.Tests.dll -noshadow
