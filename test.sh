#!/usr/bin/env bash
# Builds and starts the page with start.sh, loads the bags of tests/testdata.sql and runs all tests
# against the page, then stops it.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p .run
setsid bash start.sh > .run/start.log 2>&1 &
server=$!
trap 'kill -- -$server 2>/dev/null' EXIT
until grep -q "is served at" .run/start.log; do
    kill -0 $server 2>/dev/null || { cat .run/start.log; exit 1; }
    sleep 1
done
PGPASSWORD=bloodbank psql -qX -v ON_ERROR_STOP=1 -h 127.0.0.1 -U bloodbank -d bloodbank -f tests/testdata.sql
dotnet test tests/PageTests.vbproj
