#!/usr/bin/env bash
# Builds the program, its stand-ins and its tests, then runs the tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
# The tests keep their saved settings apart from the user's own.
export MONO_REGISTRY_PATH=$(mktemp -d)
bash stubs/lookupservice/prepare.sh
xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/lanritix.Tests.vbproj
