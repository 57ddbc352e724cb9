#!/usr/bin/env bash
# Builds the program, its stand-ins, the library, its example and all tests, then runs the tests
# under Mono: the program's with the update server stand-in, the Windows stand-ins on PATH and
# a display from xvfb-run, in a working folder outside the source tree.
set -eu
root=$(cd "$(dirname "$0")" && pwd)
for project in tests/AppTests/AppTests.vbproj tests/UpdateManager.Tests/UpdateManager.Tests.csproj examples/UpdateManagerExample/UpdateManagerExample.csproj; do
  dotnet build "$root/$project" -nologo -v q
done
xunit="mono $HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
work=$(mktemp -d)
server=$("$root/stubs/ftp-server.sh" "$work/updates")
trap 'kill $server; rm -rf "$work"' EXIT
# The Windows folders that the program names with a drive letter, as folders of that name here.
mkdir -p "$work/Temp" "$work/"'C:\Users\Public\Desktop' "$work/"'C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup'
status=0
(cd "$work" && HOME="$work" WORK="$work" FTP_ROOT="$work/updates" TEMP="$work/Temp" STUBS_LOG="$work/stubs.log" PATH="$root/stubs/bin:$PATH" \
  timeout 1200 xvfb-run -a $xunit "$root/tests/AppTests/bin/Debug/net48/AppTests.dll" -parallel none -noshadow) || status=1
HOME="$work" $xunit "$root/tests/UpdateManager.Tests/bin/Debug/net48/UpdateManager.Tests.dll" || status=1
exit $status
