#!/bin/bash
# Builds the suite and runs every test project under Mono, in Xvfb with a window manager.
# Prints "N passed, N failed" at the end; exits non-zero when a test fails or a runner dies.
set -u
ROOT="$(cd "$(dirname "$0")" && pwd)"
cd "$ROOT"
dotnet build LCIC-WIM.sln -nologo -v q -clp:ErrorsOnly || exit 1
. stubs/env.sh || exit 1
# 005 starts only where the calibration (003) and settings (006) programs are installed
005_LCICWIMPARAM/install.sh /tmp/lcic-wim-installed >/dev/null || exit 1
PACKAGES="${NUGET_PACKAGES:-$HOME/.nuget/packages}"
RUNNER="$PACKAGES/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
passed=0; failed=0; status=0
for dll in tests/*/bin/Debug/*.Tests.dll; do
    xml="$(mktemp)"
    ( cd "$(dirname "$dll")" && LD_PRELOAD="$LCIC_PRELOAD" timeout 1200 mono "$RUNNER" "$(basename "$dll")" -noshadow -parallel none -xml "$xml" ) || status=1
    p=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
    [ -z "$p" ] && { echo "no results from $dll"; status=1; p=0; f=1; }
    passed=$((passed + p)); failed=$((failed + ${f:-0})); rm -f "$xml"
done
lcic_stop_display
echo "$passed passed, $failed failed"
[ $failed -eq 0 ] && exit $status
exit 1
