#!/usr/bin/env bash
# Builds both programs, their stand-ins and the tests; "bash build.sh test" then runs the tests.
# Installs what a new machine lacks from Debian's packages first.
set -euo pipefail
cd "$(dirname "$0")"

need=""
for pkg in mono-complete xvfb xauth libgdiplus fonts-ipafont-gothic gcc locales; do
    dpkg -s "$pkg" >/dev/null 2>&1 || need="$need $pkg"
done
command -v python3 >/dev/null || need="$need python3"
sudo=""; [ "$(id -u)" -eq 0 ] || sudo=sudo
if [ -n "$need" ]; then
    $sudo apt-get update -qq </dev/null
    DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y -qq $need </dev/null
fi
# The programs run in the Japanese culture (LANG=ja_JP.UTF-8). Mono takes its console's and
# Encoding.Default's character set from the C library's locale: without it both are ASCII, and
# every Japanese character that the programs read or write becomes "?".
locale -a | grep -qx ja_JP.utf8 || $sudo localedef -i ja_JP -f UTF-8 ja_JP.UTF-8

dotnet build tests/Tests.vbproj -nologo -v q
out=002_SyncSAV/src/bin/Debug/net48

# Mono names every other Mono process after its own binary, so SyncSAV's check for a copy already
# running finds none; a copy of the binary named after the program gives it a process name of its
# own, as SyncSAV.exe has on Windows. The tests start their child processes the same way.
mono_bin=$(readlink -f "$(command -v mono)")
cp "$mono_bin" "$out/SyncSAV"
cp "$mono_bin" tests/bin/Debug/net48/Tests

# Native stand-ins: user32.dll beside SyncSAV.exe (and beside the tests' copy of it), and a game.
# esdata.db, the game database that SyncSAV ships, is made from its SQL in the same places.
gcc -shared -fPIC -o "$out/libuser32.so" stubs/user32/user32.c
rm -f "$out/esdata.db"
python3 -c 'import sqlite3, sys; c = sqlite3.connect(sys.argv[2]); c.executescript(open(sys.argv[1], encoding="utf-8").read()); c.close()' \
    002_SyncSAV/src/esdata.sql "$out/esdata.db"
cp "$out/libuser32.so" "$out/esdata.db" tests/bin/Debug/net48/
gcc -o stubs/game/game stubs/game/game.c

if [ "${1:-}" = test ]; then
    packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
    cd tests/bin/Debug/net48
    LANG=ja_JP.UTF-8 MONO_IOMAP=all xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" Tests.exe -noshadow </dev/null
fi
