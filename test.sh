#!/bin/bash
# Builds the program, the stubs and the tests, then runs the tests under Mono and Xvfb with the
# Windows-path stand-in. Ends with "N passed, N failed"; exits non-zero on any failure.
here="$(cd "$(dirname "$0")" && pwd)"
cd "$here" || exit 1
gcc -shared -fPIC -O2 -o stubs/winpaths/winpaths.so stubs/winpaths/winpaths.c -ldl || exit 1
dotnet build tests/Fenbelia.Tests.vbproj -nologo -v q || { echo "0 passed, 1 failed"; exit 1; }
dotnet build stubs/server/Server.vbproj -nologo -v q || { echo "0 passed, 1 failed"; exit 1; }
# The server stand-in, on a fresh data folder, for the tests that talk to www.iconsite.example.
serverdata="$(mktemp -d)"
export FENBELIA_SERVER_DATA="$serverdata"
mono stubs/server/bin/Debug/Server.exe "$serverdata" > "$serverdata.log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null; rm -rf "$serverdata" "$serverdata.log"' EXIT
export MONO_IOMAP=all temp=/tmp PATH="$here/stubs/bin:$PATH"
runner="$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe"
out="$(mktemp)"
LD_PRELOAD="$here/stubs/winpaths/winpaths.so" xvfb-run -a mono "$runner" tests/bin/Debug/Fenbelia.Tests.dll -noshadow -parallel none 2>&1 | tee "$out"
total=$(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' "$out" | tail -1)
rm -f "$out"
read -r t e f <<< "${total:-0 1 0}"
failed=$((e + f)); passed=$((t - f))
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$t" -gt 0 ]
