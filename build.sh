#!/usr/bin/env bash
# Builds every part of CyvoLio.sln. "./build.sh test" then runs every test project
# (tests/*.Tests) with xunit's console runner under mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build CyvoLio.sln -nologo -v q
[ "${1:-}" = test ] || exit 0
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
status=0
for dll in tests/*.Tests/bin/Debug/net48/*.Tests.dll; do
  [ -e "$dll" ] || continue
  xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -noshadow -parallel none || status=1
done
exit $status
