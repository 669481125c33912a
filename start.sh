#!/usr/bin/env bash
# Starts DocOutput.exe under mono with what it needs from stubs/ (build it first: ./test.sh or
# dotnet build DocOutput.slnx -c Release). Give it a display, e.g. xvfb-run -a ./start.sh.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
export MONO_REGISTRY_PATH="$PWD/stubs/registry"
exec mono DocOutput/bin/Release/net48/DocOutput.exe "$@"
