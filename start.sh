#!/usr/bin/env bash
# Sets up the database if needed, builds the page and serves it with Mono's ASP.NET FastCGI server
# behind nginx (stubs/nginx.conf), prints its address and runs until stopped. Run as root, with
# PostgreSQL running.
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD
address=http://127.0.0.1:8080/ScreeningPendingList.aspx

as_postgres() { runuser -u postgres -- psql -qtAX "$@"; }
[ "$(as_postgres -c "SELECT 1 FROM pg_roles WHERE rolname = 'bloodbank'")" = 1 ] ||
    as_postgres -c "CREATE ROLE bloodbank LOGIN PASSWORD 'bloodbank'"
[ "$(as_postgres -c "SELECT 1 FROM pg_database WHERE datname = 'bloodbank'")" = 1 ] ||
    as_postgres -c "CREATE DATABASE bloodbank OWNER bloodbank"
PGPASSWORD=bloodbank PGOPTIONS="-c client_min_messages=warning" psql -qX -v ON_ERROR_STOP=1 -h 127.0.0.1 -U bloodbank -d bloodbank -f db/schema.sql

npm ci --silent
dotnet build src/App.vbproj -nologo -v quiet

mkdir -p .run
trap 'kill $(jobs -p) 2>/dev/null' EXIT
PATH="$root/stubs:$PATH" fastcgi-mono-server4 --applications=/:"$root/src" --socket=tcp:127.0.0.1:9000 \
    > .run/fastcgi.log 2>&1 &
nginx -p "$root/" -c stubs/nginx.conf -e .run/nginx-error.log &

# The first request compiles the page, which takes a while.
tries=0
until curl -sf -o /dev/null "$address"; do
    (( ++tries < 120 )) || { echo "The page did not answer; see .run/" >&2; exit 1; }
    sleep 1
done
echo "The page is served at $address (Ctrl+C stops it)"
wait
