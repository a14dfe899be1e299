#!/bin/bash
# Starts Fenbelia under Mono with the Windows-path stand-in (stubs/winpaths): ./run.sh [switches] [targets]
# (needs an X display; where there is none: xvfb-run -a ./run.sh ...)
here="$(cd "$(dirname "$0")" && pwd)"
[ -f "$here/stubs/winpaths/winpaths.so" ] || gcc -shared -fPIC -O2 -o "$here/stubs/winpaths/winpaths.so" "$here/stubs/winpaths/winpaths.c" -ldl || exit 1
[ -f "$here/src/bin/Debug/Fenbelia.exe" ] || dotnet build "$here/src/Fenbelia.vbproj" -v q -nologo >&2 || exit 1
# As an installer would: the HTML helpers beside the exe go into the data root (Application.CommonAppDataPath under Mono)
mkdir -p /usr/share/Fenbelia/Fenbelia/1.0.0 && cp -r "$here/src/bin/Debug/HTML" /usr/share/Fenbelia/Fenbelia/1.0.0/
export MONO_IOMAP=all temp=/tmp PATH="$here/stubs/bin:$PATH"
# The program takes any argument with a "/" for a switch, as on Windows: paths that exist go in Windows form.
args=()
for a in "$@"; do [ -e "$a" ] && a="${a//\//\\}"; args+=("$a"); done
LD_PRELOAD="$here/stubs/winpaths/winpaths.so" exec mono "$here/src/bin/Debug/Fenbelia.exe" "${args[@]}"
