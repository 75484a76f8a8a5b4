#!/usr/bin/env bash
# Builds the solution and runs every test project under Mono (the VB tests under Xvfb when there is no display).
set -eu
cd "$(dirname "$0")/.."
dotnet build MusicPlayerMedley.slnx -nologo -v q
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe
export MONO_IOMAP=all
# --- database stand-in (stubs/SqlServerStandIn) ---
# (started here once it is in the build)
# ---
passed=0; failed=0; rc=0
for dll in tests/CSharpTests/bin/Debug/CSharpTests.dll tests/VBTests/bin/Debug/VBTests.dll; do
  [ -f "$dll" ] || continue
  xml=$(mktemp)
  if [ -n "${DISPLAY:-}" ]; then
    mono "$runner" "$dll" -noappdomain -xml "$xml" || rc=1
  else
    xvfb-run -a mono "$runner" "$dll" -noappdomain -xml "$xml" || rc=1
  fi
  p=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0})); rm -f "$xml"
done
echo "$passed passed, $failed failed"
exit $rc
