#!/bin/bash
# Builds both programs and the tests, then runs the tests under Mono (Xvfb for the forms).
set -e
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
dotnet build "$ROOT/PriveDex/src/PriveDex.vbproj" -nologo -v q -clp:ErrorsOnly
dotnet build "$ROOT/UpDate/src/UpDate.vbproj" -nologo -v q -clp:ErrorsOnly
dotnet build "$ROOT/tests/PriveDex.Tests/PriveDex.Tests.vbproj" -nologo -v q -clp:ErrorsOnly
. "$ROOT/host-setup.sh"
RUNNER="$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe"
cd "$ROOT/tests/PriveDex.Tests/bin/Debug"
set +e
LANG=ja_JP.SJIS LC_ALL=ja_JP.SJIS xvfb-run -a -s "-screen 0 1280x1024x24" mono "$RUNNER" PriveDex.Tests.dll -parallel none -noshadow | tee /tmp/xunit.out
rc=${PIPESTATUS[0]}
line=$(grep -E 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+' /tmp/xunit.out | tail -1)
total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/'); errors=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
failed=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/'); skipped=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
echo "tests: $((total - failed - skipped)) passed, $((failed + errors)) failed"
exit $rc
