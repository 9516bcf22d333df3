#!/usr/bin/env bash
# Starts one program from its build output: "bash run.sh convert" or "bash run.sh syncsav [title]".
# Under xvfb-run when there is no display.
set -euo pipefail
cd "$(dirname "$0")"
case "${1:-}" in
    convert) exe=001_SyncSAVConvert/src/bin/Debug/net48/SyncSAVConvert.exe ;;
    syncsav) exe=002_SyncSAV/src/bin/Debug/net48/SyncSAV.exe ;;
    *) echo "usage: bash run.sh convert | syncsav [title]" >&2; exit 2 ;;
esac
shift
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
    exec mono "$exe" "$@"
fi
exec xvfb-run -a mono "$exe" "$@"
