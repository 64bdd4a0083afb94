#!/usr/bin/env bash
# Stand-in for the track-and-trace SOAP service: stops the server that start.sh started.
here="$(cd "$(dirname "$0")" && pwd)"
if [ -f "$here/.run/pid" ]; then
  kill "$(cat "$here/.run/pid")" 2>/dev/null && echo "Torlador stand-in stopped"
  rm -f "$here/.run/pid"
fi
exit 0
