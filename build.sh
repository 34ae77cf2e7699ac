#!/usr/bin/env bash
# Builds everything: the crypt32 stand-in, the library, the program, the stand-ins and both test projects.
set -euo pipefail
cd "$(dirname "$0")"
make -s -C stubs/crypt32
dotnet build -nologo -v q 002_ZenreFen/tests/ZenreFen.Tests.csproj
dotnet build -nologo -v q 001_IxvaVel/tests/IxvaVel.Tests.vbproj
