#!/usr/bin/env bash
# Builds everything and runs all tests under Xvfb, with a home folder (and so a registry) of their
# own. Ends with the line "N passed, N failed".
# Mono can hang while unloading the tests' AppDomain after the last test; the runner is then
# stopped and the totals are taken from its per-test lines.
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build SQLdbCopy.slnx -nologo -v q || exit 1
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
log=$(mktemp)
export HOME="$(mktemp -d)"
export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1024x768x24" mono "$runner" tests/SQLdbCopy.Tests/bin/Debug/SQLdbCopy.Tests.dll \
  -noshadow -verbose "$@" > >(tee "$log" | grep -v '\[STARTING\]\|\[FINISHED\]') 2>&1 &
pid=$!
waited=0
while kill -0 $pid 2>/dev/null; do
  sleep 2
  if grep -q '^  Finished:' "$log"; then
    waited=$((waited + 2))
    if [ $waited -ge 60 ]; then pkill -KILL -P $pid -f xunit.console.exe; break; fi
  fi
done
wait $pid 2>/dev/null
sleep 1
failed=$(grep -c '\[FAIL\]$' "$log")
total=$(grep -c '\[FINISHED\]' "$log")
grep -q '^  Finished:' "$log" || { echo "the test run did not finish"; failed=$((failed + 1)); }
echo "$((total - failed)) passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$total" -gt 0 ]
