#!/usr/bin/env bash
# Builds everything (stand-ins, program, tests) and runs the tests under Mono inside xvfb-run.
set -euo pipefail
cd "$(dirname "$0")"
./build.sh tests
export XUNIT_CONSOLE="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/build${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
# A fresh controller state for the run; the model runs ten times faster, as the tests sample faster.
export QSTTUNE_STATE="$(mktemp)" QSTTUNE_SPEED=10
rm -f "$QSTTUNE_STATE"
# A home folder of its own keeps the tests out of the user's Mono registry (the screen-saver key).
HOME="$(mktemp -d)" xvfb-run -a -s "-screen 0 1024x768x24" mono "$XUNIT_CONSOLE" build/tests/QstWizard.Tests.dll -notrait Run=Child -noshadow -parallel none "$@"
