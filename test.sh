#!/usr/bin/env bash
# Builds every part and runs the tests under Mono, windows on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Backend.slnx -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe"
MONO_IOMAP=all xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -noshadow
