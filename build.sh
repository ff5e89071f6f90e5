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
# Mono's libgdiplus now and then corrupts its native heap and crashes or hangs the test host; such an
# aborted run (and only that) is run once more. A failing test fails the build.
export DOTNET_CLI_UI_LANGUAGE=en
set -o pipefail
log=$(mktemp)
for p in 001_SIM/tests/SIM.Tests.csproj 002_QuartzVS/tests/QuartzVS.Tests.vbproj 003_TwinProtocol/tests/TwinProtocol.Tests.vbproj; do
  run="dotnet test $p --no-build --blame-hang-timeout 120s --blame-hang-dump-type none"
  if ! $run 2>&1 | tee "$log"; then
    grep -qi "aborted" "$log" || exit 1
    echo "build.sh: the test host of $p crashed or hung; running it once more"
    $run
  fi
done
