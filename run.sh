#!/usr/bin/env bash
# Starts one program from its build output: "bash run.sh convert" or "bash run.sh syncsav [title]".
# Under xvfb-run when there is no display.
set -euo pipefail
cd "$(dirname "$0")"
case "${1:-}" in
    convert) run=(mono 001_SyncSAVConvert/src/bin/Debug/net48/SyncSAVConvert.exe) ;;
    # SyncSAV runs under the copy of Mono named after it that build.sh made (see there).
    syncsav) run=(002_SyncSAV/src/bin/Debug/net48/SyncSAV 002_SyncSAV/src/bin/Debug/net48/SyncSAV.exe) ;;
    *) echo "usage: bash run.sh convert | syncsav [title]" >&2; exit 2 ;;
esac
shift
export MONO_IOMAP=all
# The stand-in for Windows' EXPLORER.EXE, which the folder menus start
export PATH="$PWD/stubs/bin:$PATH"
if [ -n "${DISPLAY:-}" ]; then
    exec "${run[@]}" "$@"
fi
exec xvfb-run -a "${run[@]}" "$@"
