#!/usr/bin/env bash
# Builds every project and runs the tests under Mono; the last line counts passed and failed tests.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Back_end.slnx -v q -nologo
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
set +e
run=""
[ -n "${DISPLAY:-}" ] || run="xvfb-run -a"
$run mono "$runner" BackEnd.Tests/bin/Debug/BackEnd.Tests.dll -noappdomain 2>&1 | tee /tmp/backend-tests.log
status=${PIPESTATUS[0]}
set -e
awk -F'[:,]' '/Total: /{f=$4+$6; printf "%d passed, %d failed, %d skipped\n", $2-f-$8, f, $8}' /tmp/backend-tests.log
exit "$status"
