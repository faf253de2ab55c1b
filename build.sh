#!/usr/bin/env bash
# Builds both parts (and the test projects); with "test", also runs every test under Mono on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build AldeVanLanriRix.slnx -nologo -v q
[ "${1:-}" = test ] || exit 0
# The tests' temporary files and the Manager's registry go to a folder of their own, removed afterwards.
tmp=$(mktemp -d); trap 'rm -rf "$tmp"' EXIT
export TMPDIR=$tmp MONO_REGISTRY_PATH=$tmp/registry
status=0
for t in tests/*/bin/Debug/net48/*.Tests.dll; do
  runner=$(dirname "$t")/xunit.console.exe   # each test project copies the runner beside its tests
  # No domain unload at the end (Mono can hang aborting its timer thread there); should the runner still hang after
  # writing its results, those results decide.
  rc=0; timeout 1200 xvfb-run -a mono "$runner" "$t" -parallel none -noappdomain -xml "$tmp/results.xml" || rc=$?
  if [ $rc = 124 ] && grep -q 'failed="0"' "$tmp/results.xml" 2>/dev/null && grep -q 'errors="0"' "$tmp/results.xml"; then rc=0; fi
  [ $rc = 0 ] || status=1
  rm -f "$tmp/results.xml"
done
exit $status
