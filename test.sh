#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests (VB, xunit) under Mono and Xvfb.
# Run as root: the tests install the ERP stand-in and create Firebird databases.
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all LANG=de_DE.UTF-8
dotnet build -nologo -v q 002_Minodor/tests/Minodor.Tests.vbproj || exit 1
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48
cp "$runner"/xunit.* bin/Tests/
d=78; while [ -e /tmp/.X$d-lock ]; do d=$((d + 1)); done
Xvfb :$d -screen 0 1280x1024x24 >/dev/null 2>&1 &
xvfb=$!
export DISPLAY=:$d
sleep 1
mono bin/Tests/xunit.console.exe bin/Tests/Minodor.Tests.dll -noshadow -parallel none -nologo "$@" 2>&1 | tee /tmp/minodor-tests.log
rc=${PIPESTATUS[0]}
kill $xvfb 2>/dev/null
line=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" /tmp/minodor-tests.log | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$line"); failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$line")
errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$line"); skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$line")
[ -n "$line" ] && echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
exit $rc
