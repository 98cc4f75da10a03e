#!/usr/bin/env bash
# Builds the program, its stand-ins and its tests, then runs the tests under Mono and Xvfb.
set -e -o pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build -v q -nologo stubs/lookupservice/lookupservice.vbproj
dotnet build -v q -nologo tests/lanritix.Tests.vbproj
# The tests run as a user of their own, in a home made anew for each run: Mono keeps their saved
# settings and their trust of the stand-in's certificate there, apart from the user's.
home=$(mktemp -d)
trap 'rm -rf "$home"' EXIT
export HOME=$home
bash stubs/lookupservice/prepare.sh
# A test that does not end within 5 minutes is stopped and the run fails, as does an aborted run
# and one that has not ended after 40 minutes.
timeout -k 1m 40m xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test --no-build --blame-hang-timeout 5m --blame-hang-dump-type none \
  tests/lanritix.Tests.vbproj | tee "$HOME/test.log"
! grep -q "Test Run Aborted" "$HOME/test.log"
