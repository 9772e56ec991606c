#!/usr/bin/env bash
# Builds ST2PDMS and the licence service stand-in, starts the stand-in on this machine and the
# program from its output folder with SSTLM=localhost; arguments go to the program (productkey).
set -e
cd "$(dirname "$0")"
dotnet build src -c Release
dotnet build stubs/LicenseServer -c Release
mono stubs/LicenseServer/bin/Release/net48/LicenseServer.exe &
server=$!
trap 'kill $server' EXIT
sleep 1
cd src/bin/Release/net48
SSTLM=localhost MONO_IOMAP=all mono ST2PDMS.exe "$@"
