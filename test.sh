#!/usr/bin/env bash
# Builds every part and runs all tests under mono, with Xvfb giving the display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build DocOutput.slnx -c Release
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
export MONO_IOMAP=all
export MONO_REGISTRY_PATH="$PWD/stubs/registry"
xvfb-run -a mono "$runner" tests/bin/Release/net48/DocOutput.Tests.dll -noshadow "$@"
