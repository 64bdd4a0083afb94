#!/usr/bin/env bash
# Starts every stand-in in stubs/ (each start script waits for its port and does nothing when it already runs).
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
for s in "$root"/stubs/*/start.sh; do
  env -u http_proxy -u HTTP_PROXY bash "$s"
done
