#!/usr/bin/env bash
# Stand-in for the internet and the SMS gateways: stops the instance that start.sh started.
D="$(cd "$(dirname "$0")" && pwd)"
P="$(cat "$D/.state/pid" 2>/dev/null)"
[ -n "$P" ] && kill "$P" 2>/dev/null && while kill -0 "$P" 2>/dev/null; do sleep 0.2; done && echo "internet stand-in stopped"
rm -f "$D/.state/pid"
