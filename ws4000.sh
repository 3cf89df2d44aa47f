#!/usr/bin/env bash
# Builds WS4000 and its stand-ins, runs the tests, or starts the program under Mono.
#   ./ws4000.sh test               build everything and run the tests
#   ./ws4000.sh start [args]       start the program (args such as /forceupdate) with the stand-ins
# ZONE=Central (Eastern, Central, Mountain, Pacific, Hawaiian, Atlantic) picks the machine's zone;
# PROXY_PORT sets the weather stand-in's port (default 8642).
set -euo pipefail
top="$(cd "$(dirname "$0")" && pwd)"
out="$top/src/bin/Debug/net48"
tzdir="$top/stubs/tz/bin"

build() {
    # The time zone stand-in: zoneinfo whose names are the Windows ones ("Eastern Standard Time").
    mkdir -p "$tzdir"
    zic -b fat -d "$tzdir" "$top/stubs/tz/us-windows.zi" 2>/dev/null
    for f in "$tzdir"/*; do sed -i 's/\([A-Za-z]\)_\([A-Z]\)/\1 \2/g' "$f"; done
    dotnet build "$top/src/WS4000.vbproj" -nologo -v q
    dotnet build "$top/stubs/WeatherProxy/WeatherProxy.vbproj" -nologo -v q
}

display() {
    if [ -z "${DISPLAY:-}" ]; then
        export DISPLAY=:99
        [ -e /tmp/.X11-unix/X99 ] || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 2; }
    fi
}

export TZ="$tzdir/${ZONE:-Eastern}"
export LANG=en_US.UTF-8  # Mono takes the culture from LANG; the program expects US English
export MONO_IOMAP=all
case "${1:-}" in
    test)
        build
        display
        # Mono finds the native stand-in beside the test assembly through the library path.
        LD_LIBRARY_PATH="$top/tests/WS4000.Tests/bin/Debug/net48" dotnet test "$top/tests/WS4000.Tests" -nologo
        ;;
    start)
        shift
        build
        display
        port="${PROXY_PORT:-8642}"
        mono "$top/stubs/WeatherProxy/bin/Debug/net48/WeatherProxy.exe" "$port" &
        proxy=$!
        trap 'kill $proxy 2>/dev/null || true' EXIT
        sleep 1
        cd "$out"
        http_proxy="http://127.0.0.1:$port" mono WS4000.exe "$@"
        ;;
    *)
        echo "usage: $0 test | start [args]" >&2
        exit 2
        ;;
esac
