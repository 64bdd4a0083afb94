#!/bin/bash
# Stand-in for SQL Server: stops the TDS server and the local PostgreSQL cluster.
DIR=$(cd "$(dirname "$0")" && pwd)
DATA="$DIR/.data"
[ -f "$DATA/tds.pid" ] && kill "$(cat "$DATA/tds.pid")" 2>/dev/null; rm -f "$DATA/tds.pid"
[ -f "$DATA/pg/PG_VERSION" ] && su postgres -s /bin/sh -c "/usr/lib/postgresql/15/bin/pg_ctl -D '$DATA/pg' -m fast stop" >/dev/null 2>&1
true
