#!/usr/bin/env bash
# Builds and starts the wizard under Mono (inside xvfb-run when there is no display).
set -euo pipefail
cd "$(dirname "$0")"
./build.sh
# EnableScreenSaver opens HKCU\Control Panel\Desktop writable; Mono's registry starts without it.
key="$HOME/.mono/registry/CurrentUser/control panel/desktop"
[ -f "$key/values.xml" ] || { mkdir -p "$key"; printf '<values>\n<value name="ScreenSaveActive" type="string">1</value>\n</values>\n' > "$key/values.xml"; }
export MONO_IOMAP=all
cd build
if [ -n "${DISPLAY:-}" ]; then exec mono QstWizard.exe; else exec xvfb-run -a mono QstWizard.exe; fi
