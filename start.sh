#!/usr/bin/env bash
# Builds the menu and the installers' stand-in, lays the stand-in as Entw/SetUp.exe and
# Msde/SetUp.exe in the menu's folder, and starts the menu (under Xvfb when there is no display).
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q
dotnet build stubs/SetUp -nologo -v q
out=src/bin/Debug/net48
for d in Entw Msde; do mkdir -p $out/$d && cp stubs/SetUp/bin/Debug/net48/SetUp.exe $out/$d/; done
export MONO_IOMAP=all
run=(mono $out/SetPrg.exe)
[ -n "${DISPLAY:-}" ] || run=(xvfb-run -a -s "-screen 0 1280x1024x24" "${run[@]}")
exec "${run[@]}"
