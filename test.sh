#!/bin/bash
# Restores and builds every part, then runs every test project under mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Evrerel.slnx -nologo -v quiet
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
tests=(003_fenveNo/tests/bin/Debug/net48/fenveNo.Tests.dll
       001_dllEvrerelcj/tests/bin/Debug/net48/dllEvrerelcj.Tests.dll
       004_dllEvrerelcj2/tests/bin/Debug/net48/dllEvrerelcj2.Tests.dll
       002_SlwlvbNet/tests/bin/Debug/net48/SlwlvbNet.Tests.dll)
xvfb-run -a mono "$runner" "${tests[@]}" -noshadow
