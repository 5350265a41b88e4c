#!/usr/bin/env bash
# Builds everything and runs all tests under Xvfb, with a home folder (and so a registry) of their own.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build SQLdbCopy.slnx -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
export HOME="$(mktemp -d)"
export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1024x768x24" mono "$runner" tests/SQLdbCopy.Tests/bin/Debug/SQLdbCopy.Tests.dll -noshadow "$@"
