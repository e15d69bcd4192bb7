#!/bin/sh
# Builds everything and runs all tests (xunit under Mono, WinForms on a virtual X display).
set -e
cd "$(dirname "$0")"
dotnet build PersonWork.sln
RUNNER="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
MONO_IOMAP=all LANG=ja_JP.UTF-8 xvfb-run -a -s "-screen 0 1600x1000x24" \
    mono "$RUNNER" tests/PersonWork.Tests/bin/Debug/net48/PersonWork.Tests.dll "$@"
