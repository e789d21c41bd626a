#!/usr/bin/env bash
# Builds everything and runs all tests; the stand-in server must be running (see README.md).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build B1Rate.slnx
export MONO_IOMAP=all
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  002_B1RateDLL/tests/bin/Debug/net48/B1RateDLL.Tests.dll 001_B1Rate/tests/bin/Debug/net48/B1Rate.Tests.dll -noshadow
