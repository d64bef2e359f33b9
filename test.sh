#!/usr/bin/env bash
# Builds both parts and runs all tests (xunit under Mono, in Xvfb).
set -euo pipefail
cd "$(dirname "$0")"
dotnet build 001_AlmeRex/tests/AlmeRex.Tests.vbproj
export MONO_IOMAP=all
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
for dll in 001_AlmeRex/tests/bin/Debug/net48/AlmeRex.Tests.dll; do
  xvfb-run -a mono "$runner" "$dll" | tee -a /tmp/selledor-tests.$$ || status=1
done
awk '/Total:/ { gsub(",", ""); t += $3; e += $5; f += $7; s += $9 }
     END { printf "%d passed, %d failed, %d skipped\n", t - e - f - s, e + f, s }' /tmp/selledor-tests.$$
rm -f /tmp/selledor-tests.$$
exit $status
