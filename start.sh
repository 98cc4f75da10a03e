#!/usr/bin/env bash
# Builds the program and starts it under Mono, with the stand-ins from stubs/: the lookup service
# stand-in runs on 127.0.0.1 and the program reaches it as its proxy (http_proxy).
# Usage: bash start.sh [ACCOUNTS [TPS MPS [VERSION LOCATION]]]  (see README.md)
set -e
cd "$(dirname "$0")"
dotnet build -v q -nologo src/lanritix.vbproj
dotnet build -v q -nologo stubs/com/com.vbproj
cp -n stubs/com/bin/Debug/net48/*.dll src/bin/Debug/net48/
dotnet build -v q -nologo stubs/lookupservice/lookupservice.vbproj
bash stubs/lookupservice/prepare.sh
accounts=${1:-$(mktemp)}
tps=${2:-stubs/lookupservice/data/tps.txt}
mps=${3:-stubs/lookupservice/data/mps.txt}
out=$(mktemp)
dotnet stubs/lookupservice/bin/Debug/net10.0/lookupservice.dll 0 "$HOME/.config/lookupservice/cert.pfx" "$accounts" "$tps" "$mps" "${@:4}" >"$out" &
lookup=$!
trap 'kill $lookup 2>/dev/null' EXIT
until grep -q "listening on" "$out"; do sleep 0.2; done
export http_proxy="http://127.0.0.1:$(sed -n 's/listening on //p' "$out")"
export MONO_IOMAP=all
run=(mono src/bin/Debug/net48/lanritix.exe)
if [ -z "$DISPLAY" ]; then run=(xvfb-run -a "${run[@]}"); fi
"${run[@]}"
