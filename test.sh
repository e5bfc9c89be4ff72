#!/usr/bin/env bash
# Builds the plug-in, the stand-in host and the tests, then runs the tests under Mono in a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/LMLabel.Tests.vbproj -nologo -v quiet
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
xvfb-run -a mono "$runner" tests/bin/Debug/net48/LMLabel.Tests.dll -noappdomain -parallel none
