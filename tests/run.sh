#!/bin/bash
# Installs what is needed, builds everything and runs the tests under Mono and Xvfb, with the saved
# settings in a new empty HOME.
set -e
cd "$(dirname "$0")/.."
bash stubs/setup.sh
dotnet build -nologo -v q tests/Tests.vbproj
runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
cd tests/bin/Debug/net48
HOME=$(mktemp -d) timeout 1200 xvfb-run -a mono $runner Tests.dll -parallel none
