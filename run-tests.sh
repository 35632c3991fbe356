#!/bin/bash
# Builds everything and runs every test project under Mono (and Xvfb for the WinForms parts).
# The tests run in a network namespace of their own with only the loopback device (needs root), so
# the program's computer name resolves through /etc/hosts to 127.0.0.1 and nothing leaves this
# machine.
set -uo pipefail
cd "$(dirname "$0")"
if [ -z "${EVVIVIK_IN_NETNS:-}" ]; then
  dotnet build EvviVik.sln -nologo -v q || exit 1
  grep -qw "$(hostname)" /etc/hosts || echo "127.0.0.1 $(hostname)" >> /etc/hosts
  exec env EVVIVIK_IN_NETNS=1 unshare -n "$0" "$@"
fi
ip link set lo up
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
export MONO_IOMAP=all
passed=0; failed=0
for dll in DorreNo/tests/bin/Debug/net48/DorreNo.Tests.dll EvviVik/tests/bin/Debug/net48/EvviVik.Tests.dll; do
  [ -f "$dll" ] || continue
  out=$(timeout 1800 xvfb-run -a mono "$runner" "$dll" -noshadow 2>&1); echo "$out"
  line=$(echo "$out" | grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" | tail -1)
  t=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/'); f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  e=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/'); s=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  [ -n "$line" ] || { failed=$((failed+1)); continue; }
  passed=$((passed+t-f-s)); failed=$((failed+f+e))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
