#!/usr/bin/env bash
# Builds everything and runs all tests under Mono and Xvfb, on a fresh copy of the database.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
cd "$root"
bash tools/db.sh --reset
dotnet build DORVOLIO.sln -nologo -v q
runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48)
export MONO_IOMAP=all
status=0
for tests in $(find . -path '*Tests*/bin/Debug/net48/*Tests.dll' -not -path './.git/*'); do
  # The runner runs in the tests' folder and domain, so it reads their settings (.dll.config).
  out=$(dirname "$tests")
  cp "$runner"/xunit.console.exe "$runner"/*.dll "$out"/
  cp "$tests.config" "$out/xunit.console.exe.config"
  # Mono at times dies in libgdiplus's font code and then hangs: such a run is stopped and run once more.
  for try in 1 2; do
    [ "$try" -eq 1 ] || bash tools/db.sh --reset
    code=0
    timeout -k 10 900 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$out/xunit.console.exe" "$tests" -noshadow -noappdomain -parallel none | tee "$out/result.txt" || code=$?
    [ "$code" -lt 124 ] && break
  done
  [ "$code" -eq 0 ] || status=1
done
# One closing line for all test projects.
cat $(find . -name result.txt -path '*Tests*/bin/*') | awk '/Total:/ { gsub(",", ""); for (i = 1; i < NF; i++) { if ($i == "Total:") t += $(i+1); if ($i == "Failed:") f += $(i+1) } }
  END { print t - f " passed, " f " failed" }'
exit $status
