#!/usr/bin/env bash
# Builds GarreDex with its tests and runs them under Mono on a virtual X display.
set -u
cd "$(dirname "$0")"
dotnet build GarreDex.Tests.vbproj -nologo -v q || exit 1
console="${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.16.3/tools/nunit3-console.exe"
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono "$console" bin/Debug/net48/GarreDex.Tests.dll --inprocess --noheader --result=TestResult.xml
status=$?
run=$(grep -o '<test-run [^>]*>' TestResult.xml 2>/dev/null)
passed=$(sed -n 's/.* passed="\([0-9]*\)".*/\1/p' <<<"$run")
failed=$(sed -n 's/.* failed="\([0-9]*\)".*/\1/p' <<<"$run")
echo "${passed:-0} passed, ${failed:-0} failed"
exit $status
