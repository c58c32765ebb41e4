#!/usr/bin/env bash
# Starts the page: the project's PostgreSQL (database cas, loaded anew with the schema and
# stubs/sample-data.sql), a build of src/ when src/bin/App.dll is missing or older than the code,
# Debian's fastcgi-mono-server4 serving src/ as the application root on 127.0.0.1:9100, and nginx
# in front of it on 127.0.0.1:8080 (scripts/nginx.conf). Prints the address to open.
# The host reads the database cas from src/web.config whatever CAS_CONNECTION says (tests set it).
# Run again to restart; `scripts/start.sh stop` stops what it started. Pids and logs: /tmp/cas-host.
set -euo pipefail
cd "$(dirname "$0")/.."
ROOT=$(pwd)
RUN=/tmp/cas-host
URL=http://127.0.0.1:8080
mkdir -p "$RUN"

running() { [ -s "$RUN/$1.pid" ] && kill -0 "$(cat "$RUN/$1.pid")" 2> /dev/null; }

stop_web() {
  if running nginx; then
    nginx -p "$ROOT/" -c scripts/nginx.conf -e "$RUN/nginx-error.log" -s quit || kill "$(cat "$RUN/nginx.pid")"
  fi
  if running mono; then kill "$(cat "$RUN/mono.pid")"; fi
  for _ in $(seq 50); do
    running nginx || running mono || break
    sleep 0.2
  done
  rm -f "$RUN/nginx.pid" "$RUN/mono.pid"
}

if [ "${1:-}" = "stop" ]; then
  stop_web
  # the project's PostgreSQL only when this script started it
  if [ -f "$RUN/pg.started" ]; then
    BIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
    su postgres -c "$BIN/pg_ctl -D ${CAS_PGDATA:-/tmp/cas-pgdata} -m fast -w stop" > /dev/null || true
    rm -f "$RUN/pg.started"
  fi
  echo "stopped"
  exit 0
fi

stop_web
if ! pg_isready -q -h 127.0.0.1 -p 5433; then touch "$RUN/pg.started"; fi
bash scripts/db.sh cas:stubs/sample-data.sql

if [ ! -f src/bin/App.dll ] || [ -n "$(find src stubs -path src/obj -prune -o \( -name '*.vb' -o -name '*.vbproj' -o -name '*.view' -o -name '*.py' \) -newer src/bin/App.dll -print | head -n 1)" ]; then
  dotnet build src/App.vbproj > "$RUN/build.log" 2>&1 || { tail -n 30 "$RUN/build.log"; exit 1; }
fi

env -u CAS_CONNECTION MONO_IOMAP=all setsid fastcgi-mono-server4 --applications=/:"$ROOT/src" --socket=tcp:127.0.0.1:9100 \
  --logfile="$RUN/mono.log" --loglevels=Standard < /dev/null > "$RUN/mono.out" 2>&1 &
echo $! > "$RUN/mono.pid"
nginx -p "$ROOT/" -c scripts/nginx.conf -e "$RUN/nginx-error.log"

for _ in $(seq 120); do
  # the page answers a page method through nginx
  code=$(curl -s -o /dev/null -w '%{http_code}' -H 'Content-Type: application/json' -d '{"paramData":{"SwCode":"7"}}' \
    "$URL/OP/ConsolidateRefund.aspx/GetSwipeMachine" || true)
  if [ "$code" = "200" ]; then
    echo "Open $URL/SignIn.aspx (sign in as ADMIN; no password)"
    exit 0
  fi
  sleep 1
done
echo "the page did not answer; see $RUN/mono.out, $RUN/mono.log and $RUN/nginx-error.log" >&2
exit 1
