#!/usr/bin/env bash
# Starts the lookup service stand-in: builds it, makes its certificate for www.lookupservice.example
# once (self-signed, trusted by Mono through cert-sync) and runs it with the arguments given:
#   PORT ACCOUNTS TPS MPS [VERSION LOCATION]
set -e
here=$(cd "$(dirname "$0")" && pwd)
bash "$here/prepare.sh" >&2
exec dotnet "$here/bin/Debug/net10.0/lookupservice.dll" "$1" "$here/cert.pfx" "${@:2}"
