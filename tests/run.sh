#!/usr/bin/env bash
# Builds the solution and runs every test project under Mono (the VB tests under Xvfb when there is no display).
# The program's tests share one main window and one database, so each VB test class runs in its own process
# against its own new database: one class's data can't reach another's.
set -eu
cd "$(dirname "$0")/.."
dotnet build MusicPlayerMedley.slnx -nologo -v q
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe
export MONO_IOMAP=all
# --- browser stand-in (stubs/Browser), put in place as start.sh does; tests read what it opened from BROWSER_LOG ---
browser=$(mktemp -d)
stubs/Browser/xdg-open --install "$browser"
export PATH="$browser:$PATH" BROWSER_LOG="$browser/opened.log"
# --- database stand-in (stubs/SqlServerStandIn) ---
# A fresh database from DataAccess/DBMedley.sql on a free loopback port; tests read its connection string from MEDLEY_DB.
dotnet build stubs/SqlServerStandIn/SqlServerStandIn.csproj -nologo -v q
dbdir=$(mktemp -d)
standin=
trap 'kill $standin 2>/dev/null; rm -rf "$dbdir" "$browser"' EXIT
new_database() {
  [ -z "$standin" ] || { kill $standin; wait $standin 2>/dev/null || true; }
  rm -f "$dbdir"/*
  dotnet stubs/SqlServerStandIn/bin/Debug/SqlServerStandIn.dll --port 0 --db "$dbdir/DBMedley.sqlite" --schema DataAccess/DBMedley.sql >"$dbdir/out" &
  standin=$!
  for _ in $(seq 300); do grep -q listening "$dbdir/out" && break; kill -0 $standin; sleep 0.1; done
  export MEDLEY_DB="Data Source=tcp:127.0.0.1,$(grep -o '[0-9]*$' "$dbdir/out");User ID=medley;Password=medley"
}
# ---
passed=0; failed=0; rc=0
run() {
  local xml; xml=$(mktemp)
  new_database
  if [ -n "${DISPLAY:-}" ]; then
    timeout 1800 mono "$runner" "$@" -noappdomain -xml "$xml" || rc=1
  else
    timeout 1800 xvfb-run -a mono "$runner" "$@" -noappdomain -xml "$xml" || rc=1
  fi
  p=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0})); rm -f "$xml"
}
run tests/CSharpTests/bin/Debug/CSharpTests.dll
for class in $(sed -n 's/^Public Class \([A-Za-z0-9_]*\).*/\1/p' tests/VBTests/*.vb); do
  run tests/VBTests/bin/Debug/VBTests.dll -class "VBTests.$class"
done
echo "$passed passed, $failed failed"
exit $rc
