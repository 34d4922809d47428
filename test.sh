#!/usr/bin/env bash
# Builds the site, serves a fresh copy of it with a new database on 127.0.0.1:$TEST_PORT
# (default 8090) and runs the tests in tests/ against it.
set -e
here=$(cd "$(dirname "$0")" && pwd)
port=${TEST_PORT:-8090}
site=$(mktemp -d)
cp -r "$here/web/." "$site"
rm -rf "$site/App_Data" "$site/bin"
PORT=$port SITE_ROOT=$site "$here/start.sh" > "$site.log" 2>&1 &
trap 'kill $! 2>/dev/null; wait; rm -rf "$site" "$site.log"' EXIT
for i in $(seq 120); do
  curl -sf -o /dev/null "http://127.0.0.1:$port/Admin/js/ew.js" && break
  sleep 1
done
SITE_URL=http://127.0.0.1:$port dotnet test "$here/tests" || { cat "$site.log"; exit 1; }
