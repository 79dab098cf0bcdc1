#!/usr/bin/env bash
# Builds every part and runs the tests under Mono, windows on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Backend.slnx -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe"
run() { MONO_IOMAP=all xvfb-run -a timeout 600 mono "$runner" tests/bin/Debug/net48/Tests.dll -noshadow; }
# A window test that hangs under Mono ends at the timeout (exit 124), and the run is made once more.
run || { status=$?; [ "$status" = 124 ] && run || exit "$status"; }
