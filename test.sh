#!/usr/bin/env bash
# Builds both parts and runs all tests (xunit under Mono, in Xvfb) against the query server
# replacement, which it starts on a free port with a fresh state and stops at the end.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build stubs/QueryServer/QueryServer.vbproj
dotnet build 001_AlmeRex/tests/AlmeRex.Tests.vbproj
work=$(mktemp -d)
port=$(python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')
dotnet stubs/QueryServer/bin/Debug/net10.0/QueryServer.dll --port "$port" --state "$work/state.txt" > "$work/server.log" 2>&1 &
server=$!
trap 'kill $server; rm -rf "$work"' EXIT
until grep -q "Query server" "$work/server.log"; do sleep 0.2; done
export MONO_IOMAP=all SELLEDOR_QUERY_SERVER="http://127.0.0.1:$port/ahobquery.asp?"
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
for dll in 001_AlmeRex/tests/bin/Debug/net48/AlmeRex.Tests.dll; do
  xvfb-run -a mono "$runner" "$dll" -parallel none | tee -a "$work/results" || status=1
done
awk '/Total:/ { gsub(",", ""); t += $3; e += $5; f += $7; s += $9 }
     END { printf "%d passed, %d failed, %d skipped\n", t - e - f - s, e + f, s }' "$work/results"
exit $status
