#!/usr/bin/env bash
# Builds both parts and the stand-ins, then runs all tests (xunit under Mono, in Xvfb) against the
# query server replacement, started on a free port with a fresh state and stopped at the end.
set -euo pipefail
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -o stubs/winmm/libwinmm.so stubs/winmm/winmm.c
dotnet build stubs/QueryServer/QueryServer.vbproj
dotnet build AlmeRex/tests/AlmeRex.Tests.vbproj
dotnet build SELLEDOR/tests/SELLEDOR.Tests.vbproj
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
work=$(mktemp -d)
port=$(python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')
dotnet stubs/QueryServer/bin/Debug/net10.0/QueryServer.dll --port "$port" --state "$work/state.txt" \
  --release "$PWD/SELLEDOR" > "$work/server.log" 2>&1 &
server=$!
trap 'kill $server; rm -rf "$work"' EXIT
until grep -q "Query server" "$work/server.log"; do sleep 0.2; done
# The tests' settings go to a home of their own, not to the user's.
export HOME="$work" MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/stubs/winmm"
export SELLEDOR_QUERY_SERVER="http://127.0.0.1:$port/ahobquery.asp?"
status=0
for dll in AlmeRex/tests/bin/Debug/net48/AlmeRex.Tests.dll SELLEDOR/tests/bin/Debug/net48/SELLEDOR.Tests.dll; do
  xvfb-run -a -s "-screen 0 1280x720x24" mono "$runner" "$dll" -parallel none -verbose | tee -a "$work/results" || status=1
done
awk '/Total:/ { gsub(",", ""); t += $3; e += $5; f += $7; s += $9 }
     END { printf "%d passed, %d failed, %d skipped\n", t - e - f - s, e + f, s }' "$work/results"
exit $status
