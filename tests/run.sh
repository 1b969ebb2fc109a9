#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests with xunit's console runner under Mono
# on a virtual X display, with settings and the working folder in a fresh temporary folder.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/AirExport.Tests
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all XDG_CONFIG_HOME="$(mktemp -d)"
xvfb-run -a -s "-noreset -screen 0 1024x768x24" timeout 900 \
  mono "$runner" tests/AirExport.Tests/bin/Debug/net48/AirExport.Tests.dll -noshadow -parallel none
