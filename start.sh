#!/usr/bin/env bash
# Builds the program and the stand-in host, starts the host with the sample data, runs GrooveSearch, and stops the host when it exits.
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build stubs/GrooveHost/GrooveHost.csproj -nologo -v q
dotnet build GrooveSearch/src/GrooveSearch.vbproj -nologo -v q
mono stubs/GrooveHost/bin/Debug/net48/GrooveHost.exe stubs/GrooveHost/sample-data.xml </dev/null &
host=$!
trap 'kill $host 2>/dev/null' EXIT
sleep 3
mono GrooveSearch/src/bin/Debug/net48/GrooveSearch.exe
