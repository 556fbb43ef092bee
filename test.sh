#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, and runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/PeldeRo.Tests.vbproj -nologo -v q
cd tests/bin/Debug
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x900x24" mono xunit.console.exe PeldeRo.Tests.dll -noshadow -appdomains denied
