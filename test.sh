#!/bin/bash
# Builds every part and runs the add-in's tests under Mono and xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build 003_EnhancedEMM/tests/EnhancedEMM.Tests.vbproj
dotnet build stubs/OutlookHost/OutlookHost.csproj
runner="$(dotnet nuget locals global-packages -l | cut -d' ' -f2)xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
timeout 900 xvfb-run -a mono "$runner" 003_EnhancedEMM/tests/bin/Debug/EnhancedEMM.Tests.dll
