#!/usr/bin/env bash
# Builds the menu, the installers' stand-in and the tests, and runs the tests (under Xvfb when
# there is no display; -noreset, as Xvfb refuses a client that connects while it resets after
# its last client left).
set -e
cd "$(dirname "$0")"
dotnet build tests -nologo -v q
export MONO_IOMAP=all
run=(mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/SetPrg.Tests.dll -noshadow)
[ -n "${DISPLAY:-}" ] || run=(xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" "${run[@]}")
exec "${run[@]}"
