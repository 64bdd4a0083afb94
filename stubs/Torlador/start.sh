#!/usr/bin/env bash
# Stand-in for the track-and-trace SOAP service: builds it, makes and trusts a local certificate, starts it in the background.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
run="$here/.run"
port=8443
mkdir -p "$run"
up() { (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; }
if up; then echo "Torlador stand-in already on https://127.0.0.1:$port/ws/"; exit 0; fi
dotnet build "$here/TorladorStub.csproj" -o "$here/bin/out" -nologo -v q >/dev/null
if [ ! -f "$run/cert.pem" ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 825 -subj "/CN=localhost" \
    -addext "subjectAltName=IP:127.0.0.1,DNS:127.0.0.1,DNS:localhost" -addext "basicConstraints=critical,CA:TRUE" \
    -keyout "$run/key.pem" -out "$run/cert.pem" 2>/dev/null
fi
if [ "$(id -u)" = 0 ]; then
  if ! cmp -s "$run/cert.pem" /usr/local/share/ca-certificates/torlador-stand-in.crt; then
    cp "$run/cert.pem" /usr/local/share/ca-certificates/torlador-stand-in.crt
    update-ca-certificates >/dev/null 2>&1
    cert-sync /etc/ssl/certs/ca-certificates.crt >/dev/null
  fi
else
  cert-sync --user "$run/cert.pem" >/dev/null
fi
nohup dotnet "$here/bin/out/TorladorStub.dll" "$here/data.json" "$run/cert.pem" "$run/key.pem" $port >"$run/server.log" 2>&1 &
echo $! >"$run/pid"
for i in $(seq 1 60); do
  if up; then echo "Torlador stand-in on https://127.0.0.1:$port/ws/"; exit 0; fi
  sleep 0.5
done
echo "Torlador stand-in did not start; see $run/server.log" >&2
exit 1
