#!/usr/bin/env bash
# Builds FE SUTA Reporter and starts it with its stand-in: the FE API reads the sample data in
# stubs/data. Report files land under "c:/ProgramData/FE SUTA Reporter" in the project's root.
set -e
cd "$(dirname "$0")/.."
dotnet build src/FESUTAReporter.vbproj -v q -nologo
export FE_API_DATA="$PWD/stubs/data" MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono src/bin/Debug/net48/FESUTAReporter.exe
else
  xvfb-run -a mono src/bin/Debug/net48/FESUTAReporter.exe
fi
