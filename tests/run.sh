#!/usr/bin/env bash
# Builds CYSADEX.sln and runs both test assemblies under Mono (windows under Xvfb);
# closes with the line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build CYSADEX.sln -nologo -v:q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
passed=0; failed=0; status=0
kill_tree() { local c; for c in $(pgrep -P "$1"); do kill_tree "$c"; done; kill -KILL "$1" 2>/dev/null; }
for dll in tests/CYSADEX.Tests/bin/Debug/CYSADEX.Tests.dll tests/CYSADEX.VB.Tests/bin/Debug/CYSADEX.VB.Tests.dll; do
  xml="$(mktemp)"
  # The results are read from the runner's report. Under Mono the runner may abort after writing it,
  # when libgdiplus frees a font twice in the finalizers at exit, and then hang in Mono's crash
  # reporter: once the report is complete, the process is given 30 seconds to end, then stopped.
  rm -f "$xml"
  timeout 2400 xvfb-run -a mono "$runner" "$dll" -noshadow -xml "$xml" & pid=$!
  while kill -0 "$pid" 2>/dev/null && ! grep -qs '</assemblies>' "$xml"; do sleep 2; done
  for _ in $(seq 15); do kill -0 "$pid" 2>/dev/null || break; sleep 2; done
  kill -0 "$pid" 2>/dev/null && kill_tree "$pid"
  wait "$pid" 2>/dev/null || grep -qs '</assemblies>' "$xml" || status=1
  t=$(grep -o 'total="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
  e=$(grep -o 'errors="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); s=$(grep -o 'skipped="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
  [ -n "$t" ] || { t=0; f=1; status=1; }
  passed=$((passed + t - ${f:-0} - ${s:-0})); failed=$((failed + ${f:-0} + ${e:-0}))
  rm -f "$xml"
done
[ "$failed" -eq 0 ] || status=1
echo "$passed passed, $failed failed"
exit $status
