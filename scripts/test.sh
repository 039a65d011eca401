#!/usr/bin/env bash
# Sets the machine up, builds the solution and runs the tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")/.."
bash scripts/setup.sh
export MONO_IOMAP=all
dotnet build TALMEBEX.sln
# The test host alone runs under faketime (tests/TALMEBEX.runsettings), with this machine's library.
settings=$(mktemp --suffix=.runsettings)
lib=$(dpkg -L libfaketime | grep '/libfaketimeMT\.so\.1$')
sed "s|LIBFAKETIME|$lib|" tests/TALMEBEX.runsettings > "$settings"
timeout 2400 xvfb-run -a dotnet test TALMEBEX.sln --no-build --settings "$settings" "$@"
