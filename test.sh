#!/usr/bin/env bash
# Builds the wizard, its stand-in and its tests, serves the download folder on 127.0.0.1 and runs
# the tests on a virtual display with a window manager. Ends with "N passed, N failed".
set -eo pipefail
cd "$(dirname "$0")"
# The designer's font with its metrics, so that the form keeps its layout (fonts.conf).
export FONTCONFIG_FILE="$PWD/fonts.conf"
dotnet build stubs/StandIn/StandIn.vbproj -nologo -v q
dotnet build tests/InstallEviZak.Tests.vbproj -nologo -v q
port=$(grep -o 'LinkProgram_Full" value="http://127.0.0.1:[0-9]*' src/App.config | grep -o '[0-9]*$')
if (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; then echo "port $port is taken: stop what serves it" >&2; exit 1; fi
bash stubs/serve >/dev/null 2>&1 &
server=$!
trap 'kill $server' EXIT
until (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; do sleep 0.2; done
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
out=$(mktemp)
status=0
MONO_IOMAP=all timeout 900 xvfb-run -a -s "-screen 0 1280x1024x24" bash -c \
  "openbox >/dev/null 2>&1 & sleep 1; mono '$runner' tests/bin/Debug/net48/InstallEviZak.Tests.dll" | tee "$out" || status=$?
summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$out" | tail -1)
read -r total errors failed skipped <<< "$(echo "$summary" | grep -o '[0-9]*' | tr '\n' ' ')"
echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed"
exit $status
