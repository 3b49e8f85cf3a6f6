#!/usr/bin/env bash
# Starts the site as ./start.sh does (in the background), runs the tests, and stops what it started.
set -euo pipefail
cd "$(dirname "$0")"
export PORT=${PORT:-8080}
./start.sh > .run-start.log 2>&1 &
site=$!
trap 'kill $site 2>/dev/null; wait $site 2>/dev/null || true' EXIT
for i in $(seq 1 600); do
  curl -sf -o /dev/null "http://127.0.0.1:$PORT/default.aspx" && break
  kill -0 $site 2>/dev/null || { cat .run-start.log; exit 1; }
  sleep 1
done
curl -sf -o /dev/null "http://127.0.0.1:$PORT/default.aspx" || { cat .run-start.log; exit 1; }
dotnet test tests/App.Tests.vbproj -nologo "$@" 2>&1 | tee .run-test.log
# the closing line in the plain form: N passed, N failed
sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\),.*/\2 passed, \1 failed/p' .run-test.log
