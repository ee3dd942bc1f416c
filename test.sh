#!/bin/bash
# Builds both programs, the Base library, the stand-ins and the tests, then runs the tests with
# Mono under Xvfb, in a user folder of their own.
set -e
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj -nologo -v q
runner=$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3" -path '*net472*' -name xunit.console.exe)
export MONO_IOMAP=all XDG_CONFIG_HOME
XDG_CONFIG_HOME=$(mktemp -d)
timeout 900 xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -parallel none -noshadow
