#!/usr/bin/env bash
# Starts the setup wizard on this machine: builds it, starts the stand-in server from stubs/ on the
# sample folder as the HTTP proxy, and runs the wizard under Mono in the folder run/ (under Xvfb
# when there is no display).
set -e
cd "$(dirname "$0")"
dotnet build src/BelsaVio.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build stubs/ClientServicesServer/ClientServicesServer.vbproj -nologo -v q -clp:ErrorsOnly
port=${PORT:-8080}
mono stubs/ClientServicesServer/bin/Debug/net48/ClientServicesServer.exe "$port" stubs/sample &
trap "kill $!" EXIT
export http_proxy=http://127.0.0.1:$port TEMP=${TEMP:-/tmp} PATH="$PWD/stubs/bin:$PATH" FONTCONFIG_FILE="$PWD/stubs/fonts.conf"
mkdir -p run && cd run
if [ -n "$DISPLAY" ]; then mono ../src/bin/Debug/net48/BelsaVio.exe; else xvfb-run -a mono ../src/bin/Debug/net48/BelsaVio.exe; fi
