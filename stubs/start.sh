#!/bin/bash
# Builds and starts the add-in in the Excel stand-in, on $DISPLAY or under Xvfb when there is none.
set -e
cd "$(dirname "$0")"
bash setup.sh
dotnet build -nologo -v q Host/ExcelHost.vbproj
if [ -n "$DISPLAY" ]; then
    mono Host/bin/Debug/net48/ExcelHost.exe
else
    xvfb-run -a -s "-screen 0 1280x800x24" mono Host/bin/Debug/net48/ExcelHost.exe
fi
