#!/usr/bin/env bash
# Builds GarreDex with its tests and stand-ins, starts the SQL Server stand-in (127.0.0.1:1433, login gdx,
# database WkTest) and runs the tests under Mono on a virtual X display, then stops the stand-in.
set -u
cd "$(dirname "$0")"
dotnet build GarreDex.Tests.vbproj -nologo -v q || exit 1
data=$(mktemp -d)
# Integrated (Windows) logins go through GSSAPI's NTLM mechanism (gss-ntlmssp), with this machine's user.
echo "LOCAL:$(whoami):GarreDex" > "$data/ntlm_user"
export NTLM_USER_FILE="$data/ntlm_user"
mono ../stubs/SqlServer/bin/Debug/net48/SqlServer.exe "$data" --login gdx:GarreDex1 --database WkTest > "$data/server.log" 2>&1 &
server=$!
console="${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.16.3/tools/nunit3-console.exe"
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono "$console" bin/Debug/net48/GarreDex.Tests.dll --inprocess --noheader --result=TestResult.xml
status=$?
kill $server
rm -rf "$data"
run=$(grep -o '<test-run [^>]*>' TestResult.xml 2>/dev/null)
passed=$(sed -n 's/.* passed="\([0-9]*\)".*/\1/p' <<<"$run")
failed=$(sed -n 's/.* failed="\([0-9]*\)".*/\1/p' <<<"$run")
echo "${passed:-0} passed, ${failed:-0} failed"
exit $status
