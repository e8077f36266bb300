#!/usr/bin/env bash
# Builds the program and its tests and runs the tests under Mono and Xvfb. stubs/services.sh
# installs what is missing first (Debian packages, the document service's npm packages) and starts
# the services.
set -eo pipefail
cd "$(dirname "$0")"
exec 9>/tmp/vipsync-tests.lock && flock 9
bash stubs/services.sh 9>&- # the services outlive the run: they must not hold its lock
mysql -uroot < stubs/db.sql
dotnet build tests/VIPSync.Tests.vbproj -c Release -nologo -v q
out=tests/bin/Release/net48
cp stubs/settings.txt "$out/settings.txt"
runner="$(dotnet nuget locals global-packages --list | sed 's/^[^:]*: *//')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
rc=0
(cd "$out" && MONO_IOMAP=all xvfb-run -a -s "-screen 0 1400x900x24" bash -c 'openbox & sleep 1; mono "$0" VIPSync.Tests.dll -noappdomain -parallel none' "$runner") | tee /tmp/vipsync-tests.out || rc=$?
summary=$(grep -E 'Total: [0-9]+' /tmp/vipsync-tests.out | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$summary")
failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$summary")
errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$summary")
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$summary")
echo "$((${total:-0} - ${failed:-0} - ${skipped:-0})) passed, $((${failed:-0} + ${errors:-0})) failed"
exit $rc
