#!/bin/bash
# Builds everything and runs the tests under Mono and Xvfb; ends with "N passed, N failed".
set -u
cd "$(dirname "$0")"
dotnet build prjNews.sln -c Release -v q -nologo || exit 1
PACKAGES=$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: //')
RUNNER=$(ls "$PACKAGES"/xunit.runner.console/2.9.3/tools/net4*/xunit.console.exe | tail -1)
export MONO_IOMAP=all
run_tests() {
    timeout 600 xvfb-run -a -s "-screen 0 1280x800x24" mono "$RUNNER" tests/bin/Release/net48/prjNews.Tests.dll -parallel none -noshadow -appdomains denied | tee /tmp/prjNews-tests.log
}
run_tests
# Mono now and then fails to open the new Xvfb display, or crashes or hangs in native code;
# a run that ends without a summary is made once more.
grep -q "TEST EXECUTION SUMMARY" /tmp/prjNews-tests.log || run_tests
SUMMARY=$(grep -o "Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*" /tmp/prjNews-tests.log | tail -1)
read -r TOTAL ERRORS FAILED SKIPPED <<< "$(echo "$SUMMARY" | grep -o "[0-9]*" | tr '\n' ' ')"
TOTAL=${TOTAL:-0}; ERRORS=${ERRORS:-1}; FAILED=${FAILED:-0}; SKIPPED=${SKIPPED:-0}
echo "$((TOTAL - FAILED - ERRORS - SKIPPED)) passed, $((FAILED + ERRORS)) failed"
[ "$TOTAL" -gt 0 ] && [ "$((FAILED + ERRORS))" -eq 0 ]
