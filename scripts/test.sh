#!/usr/bin/env bash
# Sets the machine up, builds the solution and runs the tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
bash scripts/setup.sh
export MONO_IOMAP=all
dotnet build TALMEBEX.sln
timeout 2400 xvfb-run -a dotnet test TALMEBEX.sln --no-build "$@"
