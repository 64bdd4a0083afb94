#!/usr/bin/env bash
# Stand-in for the internet and the SMS gateways: builds and starts it on 127.0.0.1:8080 (idempotent), with a local certificate for the gateway that it trusts for Mono; --reset restores the points of accounts.json.
set -e
unset http_proxy HTTP_PROXY https_proxy HTTPS_PROXY
D="$(cd "$(dirname "$0")" && pwd)"
mkdir -p "$D/.state"
[ "$1" = "--reset" ] && rm -f "$D/.state/points.json"
if curl -s -o /dev/null --noproxy '*' http://127.0.0.1:8080/; then echo "internet stand-in already running on 127.0.0.1:8080"; else
  dotnet build -c Release -v q -nologo "$D/Internet.csproj" > "$D/.state/build.log" 2>&1 || { cat "$D/.state/build.log"; exit 1; }
  # The gateway's certificate for its HTTPS address, trusted for Mono as the Torlador stand-in's is.
  bash "$D/../local-cert.sh" "$D/.state/gateway.pem" "$D/.state/gateway.key" www.enjazsms.com DNS:www.enjazsms.com sms-gateway-stand-in
  cd "$D"; nohup dotnet bin/Release/net10.0/Internet.dll .state/gateway.pem .state/gateway.key > .state/internet.log 2>&1 &
  echo $! > .state/pid
  for i in $(seq 60); do curl -s -o /dev/null --noproxy '*' http://127.0.0.1:8080/ && break; sleep 0.5; done
  curl -s -o /dev/null --noproxy '*' http://127.0.0.1:8080/ || { cat "$D/.state/internet.log"; exit 1; }
  echo "internet stand-in started on 127.0.0.1:8080 (pid $(cat "$D/.state/pid"), log $D/.state/internet.log)"
fi
echo "export http_proxy=http://127.0.0.1:8080"
