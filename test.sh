#!/usr/bin/env bash
# Builds everything, serves the site on a spare port, runs both test projects against it, then stops the site.
set -eu
cd "$(dirname "$0")"
port=18080
while (echo > /dev/tcp/127.0.0.1/$port) 2>/dev/null || (echo > /dev/tcp/127.0.0.1/$((port + 1))) 2>/dev/null; do
  port=$((port + 2))
done
log=$(mktemp)
PORT=$port ./serve.sh > "$log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null; wait $server; rm -f "$log"' EXIT
export SITE_URL=http://127.0.0.1:$port/
for _ in $(seq 300); do
  curl -sf -o /dev/null "${SITE_URL}Demo/Default.aspx" && break
  kill -0 $server 2>/dev/null || { cat "$log"; exit 1; }
  sleep 1
done
# One project at a time: the pages of both languages share the site's cached tables.
dotnet test tests/VbTests
dotnet test tests/CsTests
