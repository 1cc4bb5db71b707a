#!/usr/bin/env bash
# Builds the three parts, their examples and the modem stand-in, then runs every test.
# Windows Forms needs a display: with none set, the script runs itself again under xvfb-run.
set -euo pipefail
cd "$(dirname "$0")"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a bash "$0" "$@"
fi
# No build servers are left running after the script ends.
export MSBUILDDISABLENODEREUSE=1 DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
build="-p:UseSharedCompilation=false"

stubs=003_GaltaRen/stubs
gcc -o $stubs/modem $stubs/modem.c
gcc -shared -fPIC -o $stubs/libptyioctl.so $stubs/ptyioctl.c -ldl

for example in 001_part/example 002_PersianToolsPack/example 003_GaltaRen/example; do
  dotnet build $build $example
done
dotnet test $build 001_part/tests
dotnet test $build 002_PersianToolsPack/tests
LD_PRELOAD="$PWD/$stubs/libptyioctl.so" dotnet test $build 003_GaltaRen/tests
