#!/bin/bash
# Builds both programs, the Base library, the stand-ins and the tests, then runs the tests with
# Mono under Xvfb, in a user folder of their own.
set -eo pipefail
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj -nologo -v q
runner=$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3" -path '*net472*' -name xunit.console.exe)
export MONO_IOMAP=all XDG_CONFIG_HOME
XDG_CONFIG_HOME=$(mktemp -d)
run() {
    status=0
    timeout 900 xvfb-run -a mono "$runner" tests/bin/Debug/net48/Tests.dll -parallel none -noshadow | tee "$XDG_CONFIG_HOME/tests.log" || status=$?
}
run
# Mono's X11 driver now and then crashes natively while DWGSearch's splash screen paints on its own
# thread beside a window with a caret (README, "Under Mono"); such a run, and only such a run, goes
# once more. A failed test is never run again.
if [ "$status" = 134 ] && grep -q "Native Crash Reporting" "$XDG_CONFIG_HOME/tests.log"; then
    echo "Mono crashed natively; running the tests once more."
    run
fi
# The summary again in the plain form: N passed, N failed.
sed -nE 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/p' "$XDG_CONFIG_HOME/tests.log" |
    while read -r total errors failed skipped; do echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"; done
exit $status
