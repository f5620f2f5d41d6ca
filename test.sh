#!/usr/bin/env bash
# Builds every part and runs all the tests under Mono on a virtual display.
set -eu
cd "$(dirname "$0")"
dotnet build QuabeTroAutoComplete.slnx -nologo -v quiet
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
MONO_IOMAP=all xvfb-run -a mono "$runner" tests/*/bin/Debug/*.Tests.dll -noshadow -parallel none
