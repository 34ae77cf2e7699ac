#!/usr/bin/env bash
# Builds everything, starts the stand-in services and runs all tests (C# library, VB program) under Mono and Xvfb.
set -uo pipefail
cd "$(dirname "$0")"
bash build.sh || exit 1
bash stubs/services.sh || exit 1
export MONO_IOMAP=all
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
out=$(mktemp -d)
mono "$runner" 002_ZenreFen/tests/bin/Debug/net48/ZenreFen.Tests.dll -noshadow -xml "$out/lib.xml"; a=$?
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" 001_IxvaVel/tests/bin/Debug/net48/IxvaVel.Tests.dll -noshadow -xml "$out/vb.xml"; b=$?
python3 - "$out"/*.xml <<'PY'
import sys, xml.etree.ElementTree as ET
p = f = 0
for x in sys.argv[1:]:
    for a in ET.parse(x).getroot().iter("assembly"):
        p += int(a.get("passed")); f += int(a.get("failed")) + int(a.get("errors", 0))
print(f"{p} passed, {f} failed")
PY
[ $a -eq 0 ] && [ $b -eq 0 ]
