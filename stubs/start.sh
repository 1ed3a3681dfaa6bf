#!/usr/bin/env bash
# Builds FE SUTA Reporter and starts it with its stand-ins: the FE API reads the sample data in
# stubs/data, and the SQL Server stand-in serves the sample database FEPAYROLL on 127.0.0.1,14330
# with the login suta / suta-pass until the program closes. Report files land under
# "c:/ProgramData/FE SUTA Reporter" in the project's root.
set -e
cd "$(dirname "$0")/.."
dotnet build src/FESUTAReporter.vbproj -v q -nologo
dotnet build stubs/SqlServer/SqlServer.vbproj -v q -nologo
export FE_API_DATA="$PWD/stubs/data" MONO_IOMAP=all
# Mono maps the backslashes of the program's file paths, but not of the folder that it creates
mkdir -p "c:/ProgramData/FE SUTA Reporter"
mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe 14330 suta suta-pass "$PWD/stubs/data" &
server=$!
trap 'kill $server' EXIT
if [ -n "${DISPLAY:-}" ]; then
  mono src/bin/Debug/net48/FESUTAReporter.exe
else
  xvfb-run -a mono src/bin/Debug/net48/FESUTAReporter.exe
fi
