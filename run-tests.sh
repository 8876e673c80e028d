#!/usr/bin/env bash
# Starts the site with start.sh, runs the tests of tests/ against it, then stops the site.
set -euo pipefail
cd "$(dirname "$0")"
./start.sh > /tmp/theatre-site.log 2>&1 &
site=$!
trap 'kill $site 2>/dev/null; wait $site 2>/dev/null || true' EXIT
for i in $(seq 180); do
    curl -sf -o /dev/null http://127.0.0.1:8094/Theatre/TheatrePendingRequistionList.aspx && break
    kill -0 $site 2>/dev/null || { cat /tmp/theatre-site.log; exit 1; }
    sleep 1
done
dotnet test tests
