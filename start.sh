#!/usr/bin/env bash
# Starts MusicPlayerMedley here: builds it, starts the database stand-in (stubs/SqlServerStandIn) on a free loopback
# port, points DataAccess's 接続文字列 setting at it, and runs the program under Mono (under xvfb-run without a display).
# The database is kept in data/DBMedley.sqlite (made from DataAccess/DBMedley.sql the first time); links and
# the ReadMe go to the browser stand-in (stubs/Browser).
set -eu
cd "$(dirname "$0")"
dotnet build MusicPlayerMedley.slnx -nologo -v q
dotnet build stubs/SqlServerStandIn/SqlServerStandIn.csproj -nologo -v q
mkdir -p data
out=$(mktemp)
browser=$(mktemp -d)
dotnet stubs/SqlServerStandIn/bin/Debug/SqlServerStandIn.dll --port 0 --db data/DBMedley.sqlite --schema DataAccess/DBMedley.sql >"$out" &
standin=$!
trap 'kill $standin 2>/dev/null; rm -rf "$out" "$browser"' EXIT
# The browser stand-in (stubs/Browser) opens the program's links and its ReadMe from a folder first on PATH; it records
# what it was asked to open in data/browser.log.
stubs/Browser/xdg-open --install "$browser"
export PATH="$browser:$PATH" BROWSER_LOG="$PWD/data/browser.log"
for _ in $(seq 300); do grep -q listening "$out" && break; kill -0 $standin; sleep 0.1; done
bin=MusicPlayerMedley/bin/Debug
sed -i "/name=\"接続文字列\"/,/<\/value>/ s|<value>[^<]*</value>|<value>Data Source=tcp:127.0.0.1,$(grep -o '[0-9]*$' "$out");User ID=medley;Password=medley</value>|" $bin/MusicPlayerMedley.exe.config
cd $bin
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then mono MusicPlayerMedley.exe "$@"; else xvfb-run -a mono MusicPlayerMedley.exe "$@"; fi
