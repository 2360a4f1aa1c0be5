#!/bin/bash
# Starts the add-in in the host runner with the sample data of the stand-ins.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build stubs/OutlookHost/OutlookHost.csproj
run=(mono stubs/OutlookHost/bin/Debug/OutlookHost.exe "$@")
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a "${run[@]}"; else exec "${run[@]}"; fi
