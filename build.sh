#!/usr/bin/env bash
# Builds every part of MilaTro (MilaTro.slnx) and runs the tests under Mono, then prints
# "N passed, N failed". Needs the .NET SDK, and mono-devel, xvfb and xauth from Debian.
set -u
cd "$(dirname "$0")"
dotnet build MilaTro.slnx -nologo -v:q || exit 1
packages=$(dotnet nuget locals global-packages --list | sed 's/^[^:]*: *//')
runner="$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
out=$(mktemp)
# The runner runs from the tests' folder, which is then the program's own folder (Application.ExecutablePath):
# the files that MilaTro ships, such as MilaTro/License.rtf, are found there.
(cd tests/MilaTro.Tests/bin/Debug/net48 && cp -n "$(dirname "$runner")"/xunit.* . &&
  MONO_IOMAP=all xvfb-run -a timeout 300 mono xunit.console.exe MilaTro.Tests.dll -noshadow -verbose "$@") 2>&1 | tee "$out"
line=$(grep -E 'Total: [0-9]+' "$out" | tail -n 1)
if [ -z "$line" ]; then
  # Mono can stop, or hang until the timeout above ends it, while it unloads the test domain, after
  # the last test and before the summary: then the per-test lines count, once every test has finished.
  grep -q 'Finished: *MilaTro.Tests' "$out" || { echo "0 passed, 1 failed"; rm -f "$out"; exit 1; }
  finished=$(grep -c '\[FINISHED\]' "$out"); fails=$(grep -c '\[FAIL\]' "$out")
  line="Total: $finished, Errors: 0, Failed: $fails, Skipped: 0"
fi
rm -f "$out"
total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
failed=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
errors=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
skipped=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
echo "$((total - failed - errors - skipped)) passed, $((failed + errors)) failed"
[ "$((failed + errors))" -eq 0 ] && [ "$total" -gt 0 ]
