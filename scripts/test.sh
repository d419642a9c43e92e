#!/usr/bin/env bash
# The README's test command: builds both programs and runs all tests (C# and VB) under Mono and Xvfb.
set -uo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
bash scripts/build.sh || exit 1
bash scripts/services.sh mariadb cups || exit 1
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
rc=0; passed=0; failed=0
# The C# program parses the dd/MM/yyyy dates it writes through the current culture, so it runs
# day-first (en-GB); the VB program formats and reads its dates itself.
for t in "LANG=en_GB.UTF-8 tests/PointOfSale.Tests/bin/Debug/net48/PointOfSale.Tests.dll" "LANG=C.UTF-8 tests/App.Tests/bin/Debug/net48/App.Tests.dll"; do
  xml=$(mktemp)
  set -- $t
  t=$2
  timeout 1500 env "$1" xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$t" -parallel none -noshadow -xml "$xml" || rc=1
  p=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0}))
done
echo "$passed passed, $failed failed"
exit $rc
