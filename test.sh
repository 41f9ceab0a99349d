#!/usr/bin/env bash
# Builds every part, stand-in and test project (LanviTo.sln) and runs all tests under Mono.
# Prints "N passed, N failed" and exits non-zero if the build or any test fails.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
bash tests/services.sh start
if ! dotnet build LanviTo.sln -v q -nologo -clp:ErrorsOnly; then
  echo "build failed"; echo "0 passed, 1 failed"; exit 1
fi
pkgs=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: *//')
runner="$pkgs/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
mkdir -p testresults
passed=0; failed=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  # The program's forms need a display: run each test assembly under Xvfb. A test left
  # waiting on a message box is stopped by the timeout and counted as failed.
  timeout 900 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -noshadow -parallel none -xml "testresults/$name.xml"
  if [ -f "testresults/$name.xml" ]; then
    p=$(grep -o 'passed="[0-9]*"' "testresults/$name.xml" | head -1 | tr -dc 0-9)
    f=$(grep -o 'failed="[0-9]*"' "testresults/$name.xml" | head -1 | tr -dc 0-9)
    e=$(grep -o 'errors="[0-9]*"' "testresults/$name.xml" | head -1 | tr -dc 0-9)
    passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0} + ${e:-0}))
  else
    failed=$((failed + 1))
  fi
  rm -f "testresults/$name.xml"
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
