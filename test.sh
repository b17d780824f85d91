#!/usr/bin/env bash
# Builds every part and runs all the tests under Mono inside Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Parts.slnx -nologo -v q
cd tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a mono xunit.console.exe Tests.dll -noappdomain -parallel none
