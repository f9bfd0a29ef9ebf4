#!/usr/bin/env bash
# Builds and runs TestSeller, its tests, the auction site replacement and the AucBrowser example
# under Mono. Without a display it starts Xvfb with a window manager (openbox), so that windows
# become active and typed keys reach them.
#   ./run.sh test                     build everything and run the tests
#   ./run.sh start [DATAFILE]         start the site replacement and TestSeller pointed at it
#   ./run.sh site [DATAFILE]          start the site replacement alone
#   ./run.sh example CALL [ARGS...]   run one AucBrowser call against the running site
set -euo pipefail
cd "$(dirname "$0")"
here=$PWD
export MONO_IOMAP=all FONTCONFIG_FILE="$here/fonts.conf"
port=${SITE_PORT:-18080}
data=${2:-$here/site-data.xml}
pids=()
trap 'for p in "${pids[@]:-}"; do [ -n "$p" ] && kill "$p" 2>/dev/null || true; done; wait' EXIT

display() {
  if [ -z "${DISPLAY:-}" ]; then
    export DISPLAY=:57
    Xvfb "$DISPLAY" -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 & pids+=($!)
    sleep 1
    openbox >/dev/null 2>&1 & pids+=($!)
    sleep 1
  fi
}

build() {
  dotnet build "$1" -nologo -v q -clp:NoSummary
}

site() {
  build stubs/AuctionSite/AuctionSite.vbproj
  mono stubs/AuctionSite/bin/Debug/net48/AuctionSite.exe "$data" "$port" & pids+=($!)
  sleep 1
  export http_proxy=http://127.0.0.1:$port
}

case "${1:-}" in
  test)
    display
    dotnet test tests/Tests.vbproj -nologo
    ;;
  start)
    display
    site
    build TestSeller/src/TestSeller.vbproj
    (cd TestSeller/src/bin/Debug/net48 && mono TestSeller.exe)
    ;;
  site)
    site
    wait
    ;;
  example)
    display
    build examples/AucBrowserExample/AucBrowserExample.vbproj
    shift
    http_proxy=http://127.0.0.1:$port mono examples/AucBrowserExample/bin/Debug/net48/AucBrowserExample.exe "$@"
    ;;
  *)
    sed -n '2,10p' "$0"
    exit 2
    ;;
esac
