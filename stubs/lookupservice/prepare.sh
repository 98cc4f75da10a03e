#!/usr/bin/env bash
# Builds the lookup service stand-in, makes its certificate once and has Mono trust it (in place of
# any certificate an earlier copy of the stand-in made for the same name).
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build -v q -nologo "$here/lookupservice.vbproj" | grep -E "error" && exit 1
if [ ! -f "$here/cert.pfx" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=www.lookupservice.example" \
    -addext "subjectAltName=DNS:www.lookupservice.example" -addext "basicConstraints=critical,CA:true" \
    -keyout "$here/key.pem" -out "$here/cert.pem" 2>/dev/null
  openssl pkcs12 -export -passout pass: -inkey "$here/key.pem" -in "$here/cert.pem" -out "$here/cert.pfx"
fi
for c in "$HOME"/.config/.mono/certs/Trust/*.cer; do
  [ -f "$c" ] && openssl x509 -inform DER -in "$c" -noout -subject 2>/dev/null | grep -q "CN *= *www.lookupservice.example" && rm -f "$c"
done
cert-sync --user "$here/cert.pem" >/dev/null
