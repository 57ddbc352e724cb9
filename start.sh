#!/usr/bin/env bash
# Starts the program with its stand-ins: the update server over UPDATES (default: updates/ in the
# working folder), the Windows stand-ins on PATH, a display from xvfb-run when there is none, and
# the working folder DRASAVO_WORK (default ~/DrasaVo), outside the source tree.
# Usage: ./start.sh [UPDATES]
set -eu
root=$(cd "$(dirname "$0")" && pwd)
work=${DRASAVO_WORK:-$HOME/DrasaVo}
updates=$(realpath -m "${1:-$work/updates}")
dotnet build "$root/src/App.vbproj" -nologo -v q
# The Windows folders that the program names with a drive letter, as folders of that name here.
mkdir -p "$work/Temp" "$work/"'C:\Users\Public\Desktop' "$work/"'C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup'
server=$("$root/stubs/ftp-server.sh" "$updates")
trap 'kill $server' EXIT
export TEMP="$work/Temp" STUBS_LOG="$work/stubs.log" PATH="$root/stubs/bin:$PATH"
cd "$work"
if [ -n "${DISPLAY:-}" ]; then mono "$root/src/bin/Debug/net48/DrasaVo.exe"; else xvfb-run -a mono "$root/src/bin/Debug/net48/DrasaVo.exe"; fi
