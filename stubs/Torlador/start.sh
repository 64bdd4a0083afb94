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
bash "$here/../local-cert.sh" "$run/cert.pem" "$run/key.pem" localhost "IP:127.0.0.1,DNS:127.0.0.1,DNS:localhost" torlador-stand-in
nohup dotnet "$here/bin/out/TorladorStub.dll" "$here/data.json" "$run/cert.pem" "$run/key.pem" $port >"$run/server.log" 2>&1 &
echo $! >"$run/pid"
for i in $(seq 1 60); do
  if up; then echo "Torlador stand-in on https://127.0.0.1:$port/ws/"; exit 0; fi
  sleep 0.5
done
echo "Torlador stand-in did not start; see $run/server.log" >&2
exit 1
