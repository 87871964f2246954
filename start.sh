#!/usr/bin/env bash
# Starts the wizard with its stand-ins: builds, serves the download folder on 127.0.0.1 (stubs/serve)
# and opens the wizard on the user's display. The server stops when the wizard closes.
set -e
cd "$(dirname "$0")"
# The designer's font with its metrics, so that the form keeps its layout (fonts.conf).
export FONTCONFIG_FILE="$PWD/fonts.conf"
dotnet build stubs/StandIn/StandIn.vbproj -nologo -v q
dotnet build src/InstallEviZak.vbproj -nologo -v q
bash stubs/serve >/dev/null 2>&1 &
server=$!
trap 'kill $server' EXIT
MONO_IOMAP=all mono src/bin/Debug/net48/InstallEviZak.exe
