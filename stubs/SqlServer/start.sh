#!/bin/bash
# Stand-in for SQL Server: starts a local PostgreSQL cluster and the TDS server on 127.0.0.1:1433 (idempotent).
set -e
DIR=$(cd "$(dirname "$0")" && pwd)
DATA="$DIR/.data"; PG="$DATA/pg"; PORT=${TDS_PG_PORT:-5433}; SOCK=/tmp
BIN=/usr/lib/postgresql/15/bin
up() { (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null; }
if [ ! -x "$BIN/pg_ctl" ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq postgresql-15 >/dev/null
fi
mkdir -p "$DATA" && chown postgres:postgres "$DATA"
as_pg() { su postgres -s /bin/sh -c "$1"; }
if [ ! -f "$PG/PG_VERSION" ]; then
  as_pg "'$BIN/initdb' -D '$PG' -U postgres --auth-local=trust --auth-host=scram-sha-256 -E UTF8 --locale=C.UTF-8" >"$DATA/initdb.log"
fi
if ! as_pg "'$BIN/pg_ctl' -D '$PG' status" >/dev/null 2>&1; then
  as_pg "'$BIN/pg_ctl' -D '$PG' -l '$DATA/pg.log' -w -o \"-c listen_addresses=127.0.0.1 -p $PORT -k $SOCK\" start" >/dev/null
fi
as_pg "'$BIN/psql' -h $SOCK -p $PORT -U postgres -d postgres -qtAc \"DO \\\$\\\$ BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'elranor') THEN CREATE ROLE elranor LOGIN SUPERUSER PASSWORD 'Elranor.2026'; END IF; END \\\$\\\$\""
if ! up 1433; then
  dotnet build -c Release -o "$DIR/bin/out" "$DIR/SqlServer.csproj" >"$DATA/build.log" 2>&1 || { cat "$DATA/build.log"; exit 1; }
  TDS_PG_PORT=$PORT TDS_PRELUDE="$DIR/prelude.sql" setsid nohup dotnet "$DIR/bin/out/SqlServer.dll" >>"$DATA/tds.log" 2>&1 </dev/null &
  echo $! >"$DATA/tds.pid"
  for i in $(seq 60); do up 1433 && break; sleep 1; done
  up 1433 || { echo "TDS server did not start; see $DATA/tds.log"; exit 1; }
fi
echo "SQL Server stand-in: 127.0.0.1:1433 (PostgreSQL 127.0.0.1:$PORT), login elranor"
