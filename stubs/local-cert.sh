#!/usr/bin/env bash
# Shared by the stand-ins that serve HTTPS: makes a self-signed certificate once and trusts it for Mono
# (system CA store plus cert-sync as root, else the user's Mono store).
# Args: certificate PEM, key PEM, common name, subjectAltName, name of the trusted copy.
set -e
pem=$1 key=$2 cn=$3 san=$4 name=$5
if [ ! -f "$pem" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 825 -subj "/CN=$cn" -addext "subjectAltName=$san" \
    -addext "basicConstraints=critical,CA:TRUE" -keyout "$key" -out "$pem" 2>/dev/null
fi
if [ "$(id -u)" = 0 ]; then
  if ! cmp -s "$pem" "/usr/local/share/ca-certificates/$name.crt"; then
    cp "$pem" "/usr/local/share/ca-certificates/$name.crt"
    update-ca-certificates >/dev/null 2>&1
    cert-sync /etc/ssl/certs/ca-certificates.crt >/dev/null
  fi
else
  cert-sync --user "$pem" >/dev/null
fi
