#!/usr/bin/env bash
# Starts the program under Mono (on a virtual display when none is set), with the stand-in services it needs.
set -euo pipefail
cd "$(dirname "$0")"
[ -f 001_IxvaVel/src/bin/Debug/net48/IxvaVel.exe ] || bash build.sh
bash stubs/services.sh
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono 001_IxvaVel/src/bin/Debug/net48/IxvaVel.exe
else exec xvfb-run -a -s "-screen 0 1280x1024x24" mono 001_IxvaVel/src/bin/Debug/net48/IxvaVel.exe; fi
