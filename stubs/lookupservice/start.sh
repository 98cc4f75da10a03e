#!/usr/bin/env bash
# Starts the lookup service stand-in: builds it, makes its certificate for www.lookupservice.example
# once (self-signed, trusted by this user's Mono through cert-sync) and runs it with the arguments given:
#   PORT ACCOUNTS TPS MPS [VERSION LOCATION]
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build -v q -nologo "$here/lookupservice.vbproj" >&2
bash "$here/prepare.sh" >&2
exec dotnet "$here/bin/Debug/net10.0/lookupservice.dll" "$1" "$HOME/.config/lookupservice/cert.pfx" "${@:2}"
