#!/usr/bin/env bash
# Builds the program and starts it under Mono, with the stand-ins from stubs/.
set -e
cd "$(dirname "$0")"
dotnet build src/lanritix.vbproj
export MONO_IOMAP=all
run=(mono src/bin/Debug/net48/lanritix.exe)
if [ -z "$DISPLAY" ]; then run=(xvfb-run -a "${run[@]}"); fi
"${run[@]}"
