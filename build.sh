#!/usr/bin/env bash
# Builds every part (and the stand-ins in stubs/) and runs all tests under Mono.
# Starts Xvfb when no DISPLAY is set, since the forms need an X display.
set -e
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then
  Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:99
  sleep 2
fi
export LANG=ja_JP.UTF-8
dotnet build CrystalSIM.slnx
# One test project at a time: under dotnet test every program's startup folder is the same test host folder.
for p in 001_SIM/tests/SIM.Tests.csproj 002_QuartzVS/tests/QuartzVS.Tests.vbproj 003_TwinProtocol/tests/TwinProtocol.Tests.vbproj; do
  dotnet test "$p" --no-build
done
