#!/usr/bin/env bash
# Starts one program from its build output: "bash run.sh convert" or "bash run.sh syncsav [title]".
# Under xvfb-run when there is no display.
set -euo pipefail
cd "$(dirname "$0")"
out=002_SyncSAV/src/bin/Debug/net48
case "${1:-}" in
    convert) run=(mono 001_SyncSAVConvert/src/bin/Debug/net48/SyncSAVConvert.exe) ;;
    # SyncSAV runs under the copy of Mono named after it that build.sh made (see there).
    syncsav) run=("$out/SyncSAV" "$out/SyncSAV.exe") ;;
    *) echo "usage: bash run.sh convert | syncsav [title]" >&2; exit 2 ;;
esac
program=$1
shift
export MONO_IOMAP=all
# The Japanese culture, as the programs' users run them: dates are written as 2026/12/16 0:23:47
export LANG=ja_JP.UTF-8
# The stand-in for Windows' EXPLORER.EXE, which the folder menus start
export PATH="$PWD/stubs/bin:$PATH"
[ -n "${DISPLAY:-}" ] || run=(xvfb-run -a "${run[@]}")

if [ "$program" = syncsav ]; then
    # The update site's stand-in on a free port of this machine; the program's own address reaches
    # it through http_proxy, which Mono's WebClient honours.
    port=$(python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')
    python3 stubs/update-server/server.py "$port" >/dev/null 2>&1 &
    server=$!
    trap 'kill $server' EXIT
    export http_proxy="http://127.0.0.1:$port/"
fi
"${run[@]}" "$@"
