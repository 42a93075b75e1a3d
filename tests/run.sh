#!/usr/bin/env bash
# Builds CYSADEX.sln and runs both test assemblies under Mono (windows under Xvfb);
# closes with the line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build CYSADEX.sln -nologo -v:q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
results="$(mktemp -d)"
kill_tree() { local c; for c in $(pgrep -P "$1"); do kill_tree "$c"; done; kill -KILL "$1" 2>/dev/null; }
# Runs one test assembly, or the part of it that the runner's options name, in a home and temp
# folder of its own, since tests find the files they print by their time; writes the counts of its
# report as "total failed errors skipped" to the file named first.
run_part() {
  local out="$1" dir xml pid t f e s; shift
  dir="$(mktemp -d)"; xml="$dir/report.xml"
  # The results are read from the runner's report. Under Mono the runner may abort after writing it,
  # when libgdiplus frees a font twice in the finalizers at exit, and then hang in Mono's crash
  # reporter: once the report is complete, the process is given 30 seconds to end, then stopped.
  HOME="$dir" TMPDIR="$dir" timeout 2400 xvfb-run -a mono "$runner" "$@" -noshadow -xml "$xml" & pid=$!
  while kill -0 "$pid" 2>/dev/null && ! grep -qs '</assemblies>' "$xml"; do sleep 2; done
  for _ in $(seq 15); do kill -0 "$pid" 2>/dev/null || break; sleep 2; done
  kill -0 "$pid" 2>/dev/null && kill_tree "$pid"
  wait "$pid" 2>/dev/null || grep -qs '</assemblies>' "$xml" || touch "$out.broken"
  t=$(grep -o 'total="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
  e=$(grep -o 'errors="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); s=$(grep -o 'skipped="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
  [ -n "$t" ] || { t=0; f=1; touch "$out.broken"; }
  echo "$t ${f:-0} ${e:-0} ${s:-0}" > "$out"
  rm -rf "$dir"
}
vb=tests/CYSADEX.VB.Tests/bin/Debug/CYSADEX.VB.Tests.dll
# The VB tests take most of the time, so they run in three parts side by side, split by namespace
# into parts of about equal time; the third takes every namespace that the first two don't name.
first=(-namespace CYSADEX.VB.Tests.LabControl -namespace CYSADEX.VB.Tests.Silencers)
second=(-namespace CYSADEX.VB.Tests.XCube -namespace CYSADEX.VB.Tests.AirWaterSystems -namespace CYSADEX.VB.Tests.AirDiffusers)
run_part "$results/cs" tests/CYSADEX.Tests/bin/Debug/CYSADEX.Tests.dll &
sleep 5; run_part "$results/vb1" "$vb" "${first[@]}" &
sleep 5; run_part "$results/vb2" "$vb" "${second[@]}" &
sleep 5; run_part "$results/vb3" "$vb" "${first[@]/#-namespace/-nonamespace}" "${second[@]/#-namespace/-nonamespace}" &
wait
passed=0; failed=0; status=0
for part in cs vb1 vb2 vb3; do
  read -r t f e s < "$results/$part" || { t=0; f=1; e=0; s=0; }
  [ -e "$results/$part.broken" ] && status=1
  passed=$((passed + t - f - s)); failed=$((failed + f + e))
done
rm -rf "$results"
[ "$failed" -eq 0 ] || status=1
echo "$passed passed, $failed failed"
exit $status
