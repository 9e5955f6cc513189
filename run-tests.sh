#!/usr/bin/env bash
# Builds the program, its stand-ins and its tests, then runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/synoTro.Tests/synoTro.Tests.vbproj -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
cd tests/synoTro.Tests/bin/Debug/net48
# No shadow copies, so libTurboActivate.so stays beside the tests; no app domain, so the entry
# assembly that ErrorReport reads exists. A new HOME gives each run a new user's Mono registry and
# leaves the user's own alone; -noreset keeps Xvfb up when its first client disconnects.
home=$(mktemp -d)
trap 'rm -rf "$home"' EXIT
HOME="$home" xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" synoTro.Tests.dll -noshadow -appdomains denied
