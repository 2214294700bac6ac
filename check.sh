#!/usr/bin/env bash
# Builds everything and runs every test under Xvfb, with the stand-ins of stubs/ on PATH.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build 001_QuateVia/example/QuateViaExample.vbproj
dotnet build 001_QuateVia/Tests/QuateVia.Tests.vbproj
dotnet build 002_TopMostKing/Tests/TopMostKing.Tests.csproj
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe"
export PATH="$PWD/stubs:$PATH" MONO_IOMAP=all XDG_CONFIG_HOME="$(mktemp -d)"
log="$XDG_CONFIG_HOME/xunit.log"
status=0
for tests in 001_QuateVia/Tests/bin/Debug/net48/QuateVia.Tests.dll 002_TopMostKing/Tests/bin/Debug/net48/TopMostKing.Tests.dll; do
    xvfb-run -a mono "$runner" "$tests" -parallel none -noshadow | tee -a "$log" || status=$?
done
read -r total errors failed skipped < <(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$log" \
    | awk '{t+=$1; e+=$2; f+=$3; s+=$4} END {print t, e, f, s}') || true
echo "$((${total:-0} - ${errors:-0} - ${failed:-0} - ${skipped:-0})) passed, $((${errors:-0} + ${failed:-0})) failed"
exit $status
