#!/usr/bin/env bash
# Starts the project's own PostgreSQL on 127.0.0.1:5433 when none answers there, then, for each
# database named, drops it, creates it anew and loads src/App_Data/schema.sql and any further .sql
# files given after a colon: scripts/db.sh cas:stubs/sample-data.sql cas_test
set -euo pipefail
cd "$(dirname "$0")/.."
PORT=5433
DIR=${CAS_PGDATA:-/tmp/cas-pgdata}
BIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
if ! "$BIN/pg_isready" -q -h 127.0.0.1 -p $PORT; then
  if [ ! -s "$DIR/PG_VERSION" ]; then
    mkdir -p "$DIR" && chown postgres "$DIR"
    su postgres -c "$BIN/initdb -D $DIR -A trust -U postgres" > /dev/null
  fi
  su postgres -c "$BIN/pg_ctl -D $DIR -o '-p $PORT -k /tmp -c listen_addresses=127.0.0.1' -l $DIR/server.log -w start" > /dev/null
fi
for spec in "$@"; do
  IFS=: read -r name files <<< "$spec"
  psql -q -h 127.0.0.1 -p $PORT -U postgres -c "DROP DATABASE IF EXISTS $name" -c "CREATE DATABASE $name"
  for f in src/App_Data/schema.sql ${files//,/ }; do
    psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p $PORT -U postgres -d "$name" -f "$f" > /dev/null
  done
done
