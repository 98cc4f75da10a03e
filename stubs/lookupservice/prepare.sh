#!/usr/bin/env bash
# Builds the lookup service stand-in and makes its certificate once, trusted by Mono.
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build -v q -nologo "$here/lookupservice.vbproj" | grep -E "error" && exit 1 || true
if [ ! -f "$here/cert.pfx" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=www.lookupservice.example" \
    -addext "subjectAltName=DNS:www.lookupservice.example" -addext "basicConstraints=critical,CA:true" \
    -keyout "$here/key.pem" -out "$here/cert.pem" 2>/dev/null
  openssl pkcs12 -export -passout pass: -inkey "$here/key.pem" -in "$here/cert.pem" -out "$here/cert.pfx"
  cert-sync --user "$here/cert.pem" >/dev/null
fi
