#!/usr/bin/env bash
# Builds the stand-ins in stubs/ and the program into build/ (and, with "tests", the test project).
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p build
gcc -shared -fPIC -O2 -Wall -o build/libQstTune.so stubs/QstTune/QstTune.c -lm -lpthread
gcc -shared -fPIC -O2 -Wall -o build/libUser32.so stubs/User32/User32.c
dotnet build src/QstWizard.vbproj -nologo -v q
if [ "${1:-}" = tests ]; then dotnet build tests/QstWizard.Tests.vbproj -nologo -v q; fi
