#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, then runs the tests under Mono with the web
# stand-in up (through start.sh), on the tests' own data file.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj -nologo -v q
export WEBSTUB_DATA="$PWD/tests/sites.xml"
exec ./start.sh mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/out/program/Tests.dll -noshadow -parallel none "$@"
