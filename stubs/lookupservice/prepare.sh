#!/usr/bin/env bash
# Makes the lookup service stand-in's certificate once for this user ($HOME/.config/lookupservice,
# shared by every copy of the stand-in) and has this user's Mono trust it in place of any other
# made for the same name.
set -e
certs="$HOME/.config/lookupservice"
mkdir -p "$certs"
if [ ! -f "$certs/cert.pfx" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=www.lookupservice.example" \
    -addext "subjectAltName=DNS:www.lookupservice.example" -addext "basicConstraints=critical,CA:true" \
    -keyout "$certs/key.pem" -out "$certs/cert.pem" 2>/dev/null
  openssl pkcs12 -export -passout pass: -inkey "$certs/key.pem" -in "$certs/cert.pem" -out "$certs/cert.pfx"
fi
for c in "$HOME"/.config/.mono/certs/Trust/* "$HOME"/.config/.mono/new-certs/Trust/*; do
  [ -f "$c" ] && { openssl x509 -in "$c" -noout -subject 2>/dev/null || openssl x509 -inform DER -in "$c" -noout -subject 2>/dev/null; } \
    | grep -q "CN *= *www.lookupservice.example" && rm -f "$c"
done
cert-sync --user "$certs/cert.pem" >/dev/null
