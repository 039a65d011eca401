#!/usr/bin/env bash
# Starts the program under Mono; without a display it runs in Xvfb. Arguments go to the program
# (a family number may be given).
set -e
cd "$(dirname "$0")/.."
bash scripts/setup.sh
dotnet build shell/TALMEBEX.Shell.vbproj
export MONO_IOMAP=all
cd shell/bin/Debug/net48
if [ -n "$DISPLAY" ]; then exec mono TALMEBEX.Shell.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono TALMEBEX.Shell.exe "$@"
