#!/usr/bin/env bash
# Builds the solution, then runs every test assembly under Mono inside Xvfb (WinForms needs a display).
# Ends with a line "N passed, N failed" from the runner's totals; exits non-zero on any failure.
set -u
cd "$(dirname "$0")/.."
dotnet build NorviDex.sln -c Release -nologo -v q -clp:ErrorsOnly || exit 1
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
log=$(mktemp)
export MONO_IOMAP=all
xvfb-run -a mono "$runner" tests/*/bin/Release/net48/*.Tests.dll -noshadow -parallel none 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
awk '/Total: +[0-9]+, Errors/ && !/GRAND TOTAL/ { gsub(/,/, ""); for (i = 1; i <= NF; i++) v[$i] = $(i + 1);
       t += v["Total:"]; e += v["Errors:"]; f += v["Failed:"]; s += v["Skipped:"] }
     END { printf "%d passed, %d failed, %d skipped\n", t - f - s, f + e, s; exit (t == 0) }' "$log" || rc=1
rm -f "$log"
exit $rc
